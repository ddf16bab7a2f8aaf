Imports interop.ICApiIronCAD

' The face cover setting dialog: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgSetCover
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello
    Public Property CoverNumber As Integer

End Class
