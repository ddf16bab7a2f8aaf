Imports interop.ICApiIronCAD

' The material library dialog: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgMaterials
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property OKEPanel As Pannello

End Class
