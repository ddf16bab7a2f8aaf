Imports interop.ICApiIronCAD

' The curved panel dialog: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgCurved
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Curved
    Public Property OnEdit As Boolean

End Class
