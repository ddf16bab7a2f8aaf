Imports interop.ICApiIronCAD

' The generic panel dialog for a multiple selection: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgGenericBySelection
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property OKEPanel As Generic

End Class
