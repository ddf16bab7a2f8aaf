Imports interop.ICApiIronCAD

' The face picking dialog (modeless): what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgSelectFaces
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property ICPage As Object
    Public Property SelectionType As Integer

End Class
