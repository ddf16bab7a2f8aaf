Imports interop.ICApiIronCAD

' The edge border setting dialog: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgSetBorder
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello
    Public Property BorderNumber As Integer

End Class
