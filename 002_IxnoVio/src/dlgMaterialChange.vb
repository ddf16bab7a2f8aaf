Imports interop.ICApiIronCAD

' The material change dialog for the selected panels: what its callers set before showing it. The dialog's controls are not here yet.
Public Class dlgMaterialChange
    Inherits System.Windows.Forms.Form

    Public Property ICBaseApp As IZBaseApp
    Public Property GARDENIAPanel As Pannello

End Class
