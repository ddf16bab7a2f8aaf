Imports IronCAD
Imports IronCADCOMInterop
Imports IxnoVio

Public Class CurvedTests

    ' A curved panel part as the drop makes it (behind the licence check), its arc drawn in the host
    ' (a line to 40, an arc to 150), and its dialog opened on it as the drop opens it.
    Private Shared Function NewCurved(host As Host, ByRef part As Element) As dlgCurved
        part = host.Page.Shape.Shapes(EyeShapeTypes.triCompoundShape).Add()
        Dim panel As New Curved(part)
        Dim path = panel.CreateCurvedPanelIShape(part, True).Components(EyeShapeComponentTypes.triPathSweep).Item(1).Profile.Components(EyeShapeComponentTypes.triPath).Item(1)
        path.Variable(EyePathComponentVariables.triPathY, 1).Value = 40
        path.Variable(EyePathComponentVariables.triPathY, 2).Value = 150
        ' OnEdit False makes the dialog build a new panel rather than edit an existing one.
        Dim dlg As New dlgCurved With {.ICBaseApp = host.App, .OnEdit = False, .GARDENIAPanel = panel}
        dlg.Show()
        Return dlg
    End Function

    <Fact>
    Public Sub TheDialogMakesACurvedPanelAndUpdateFollowsASizeChange()
        Using host As New Host()
            Dim part As Element = Nothing
            Dim dlg = NewCurved(host, part)
            dlg.ComboMatTypes.Text = "White"
            dlg.ComboL.Text = "600"
            dlg.ComboS.Text = "10"
            dlg.btnOk.PerformClick()
            Dim sweep As Element = part.Children(0)
            Assert.Equal("PanelCurved", sweep.Components(EyeShapeComponentTypes.triVariable).Item(1).Variable(EyeVariableComponentVariables.triName, 1).Value)
            ' Sizes are rounded to six places to drop floating point noise; 600 in the length box
            ' appears here as 0.6.
            Assert.Equal({0.0375, 0.6, 0.15}, part.BodySize.Select(Function(v) Math.Round(v, 6)))
            Assert.Equal("MDF", part.Material)
            Assert.Equal("White", part.Attributes.Sets("GARDENIAPanelloCurved")("MaterialType").AttributeValue)
            ' The part number is built from material MDF, thickness 10 and type White.
            Assert.Equal("CMDF10-White", part.BOMPartNumber)
            Assert.Equal("Curved MDF White 168x600x10", part.BOMDescription)
            sweep.Components(EyeShapeComponentTypes.triSizeBox).Item(1).Variable(EyeSizeboxComponentVariables.triWidth).Value = 400
            ' Update is called on a fresh Curved, so it rebuilds the description from the part
            ' alone, and the length part follows the size box from 600 to 400.
            Call New Curved().Update(part)
            Assert.Equal("Curved MDF White 168x400x10", part.BOMDescription)
            ' host.All collects the messages shown, so an empty string means none appeared.
            Assert.Equal("", host.All)
        End Using
    End Sub

    <Fact>
    Public Sub AZeroSizeIsRefusedAndCancelChangesNothing()
        Using host As New Host()
            Dim part As Element = Nothing
            Dim dlg = NewCurved(host, part)
            dlg.ComboL.Text = "0"
            ' A zero length is refused with a message and the dialog stays open.
            dlg.btnOk.PerformClick()
            Assert.Contains("WRONG VALUES", host.All)
            ' Cancel hides the dialog without writing anything to the part.
            dlg.btnCancel.PerformClick()
            Assert.False(dlg.Visible)
            Assert.Equal("", part.BOMDescription)
            ' No attribute set was written, not even the panel's own one.
            Assert.Empty(part.Attributes.Sets)
        End Using
    End Sub

    <Fact>
    Public Sub DroppingTheCurvedItemAsksForTheLicence()
        Using host As New Host()
            ' A drop on nothing with no licence only shows the message, and the empty root
            ' confirms that no part was created.
            Call New Curved().OnDragDropCreateCurvedPanel(New DropHook(host.App, 0, 0, 0))
            Assert.Contains("License not found", host.All)
            Assert.Empty(host.App.Scene.Root.Children)
        End Using
    End Sub

End Class
