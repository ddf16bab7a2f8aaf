Imports interop.ICApiIronCAD
Imports IronCAD
Imports IxnoVio

' The dialogs and message boxes are application-wide: these run alone
<CollectionDefinition("CoverBorder", DisableParallelization:=True)>
Public Class CoverBorderCollection
End Class

<Collection("CoverBorder")>
Public Class CoverBorderTests

    Private Shared Function NewPanel(host As Host) As Element
        ' A 600 by 400 by 18 panel in the Boards category, Chipboard, type White; each test starts
        ' from this fresh part.
        Return New Pannello().CreateNewPanelPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White")
    End Function

    ' The user picks category, material, type and thickness in the set dialog and clicks OK
    Private Shared Sub Choose(host As Host, category As String, material As String, type As String, thickness As String)
        ' The host hands each form it shows to this handler; any form other than the two set
        ' dialogs is closed unanswered, which acts as a cancel.
        host.Answer = Sub(f)
                          If Not (TypeOf f Is dlgSetCover Or TypeOf f Is dlgSetBorder) Then f.Close() : Return
                          ' Without the labels, the controls come in the order the set dialogs add
                          ' them: toggle, category, material, type, thickness, OK, Cancel, so c(5)
                          ' is OK.
                          Dim c() As Control = f.Controls.OfType(Of Control).Where(Function(x) Not TypeOf x Is Label).ToArray()
                          ' Category goes first because its change event refills the materials;
                          ' setting the material text then refills type and thickness, which the
                          ' next two lines overwrite.
                          CType(c(1), ComboBox).SelectedIndex = CType(c(1), ComboBox).FindStringExact(category)
                          c(2).Text = material
                          c(3).Text = type
                          c(4).Text = thickness
                          CType(c(0), CheckBox).Checked = True
                          CType(c(5), Button).PerformClick()
                      End Sub
    End Sub

    <Fact>
    Public Sub DroppingACoverOnAPanelFaceFacesIt()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Choose(host, "Veneers", "Oak", "Natural", "0.6")
            ' A drop on an existing panel part opens the set dialog directly, and Choose answers
            ' it.
            Call New Pannello().ApplyCoverOnHit(New DropHook(host.App, part, 2))
            ' Attribute set Cover_0 matches the properties suffixed 1, so cover index 0 shows as
            ' Cover1 and CoverTh1.
            Assert.Equal("Oak", part.Attributes.Sets("Cover_0")("Material").AttributeValue)
            Assert.Equal("Natural", part.Properties.GetValueByName("Cover1"))
            Assert.Equal(0.6, part.Properties.GetValueByName("CoverTh1"))
            Assert.Equal(610.0, part.Properties.GetValueByName("Cover1Total1"))
            Assert.EndsWith("Oak.png", part.PartBody.Finishes(2).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub DroppingABorderOnAPanelEdgeBandsIt()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Choose(host, "STANDARD", "ABS", "Grey", "1")
            Call New Pannello().ApplyBorderOnHit(New DropHook(host.App, part, 203))
            Dim edges = Enumerable.Range(1, 4).Select(Function(i) part.Properties.GetValueByName("Border" & i).ToString()).ToList()
            ' Only the border that was hit changes; the other three edges keep "_".
            Assert.Equal(3, edges.Where(Function(s) s = "_").Count())
            Assert.Contains("Grey", edges)
            ' The null-conditional skips attribute sets that have no Material entry.
            Assert.Contains(part.Attributes.Sets.Values, Function(s) "ABS".Equals(s("Material")?.AttributeValue))
        End Using
    End Sub

    <Fact>
    Public Sub PickingAFaceAfterADropOnNothingCoversIt()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Dim w As New Form()
            ' The host main frame gets a real window handle before the drop on nothing opens the
            ' modeless face picker.
            host.App.MainFrame.HWND = w.Handle.ToInt64()
            Call New Pannello().ApplyCoverOnHit(New DropHook(host.App, 0, 0, 0))
            ' Single also asserts that exactly one picker is open.
            Dim d As dlgSelectFaces = Application.OpenForms.OfType(Of dlgSelectFaces)().Single()
            host.App.Scene.Selection.Selected.Add(part)
            ' The picked face becomes what SelectedItems returns to the picker's OK button.
            host.App.Scene.Selection.Pick(part, "face 1", False)
            ' Registered before the click because OK opens the set dialog modally from inside its
            ' loop.
            Choose(host, "STANDARD", "HPL", "Grey", "1.2")
            d.btnOk.PerformClick()
            ' Face 1 was matched as cover index 1, which the properties show as Cover2.
            Assert.Equal("Grey", part.Properties.GetValueByName("Cover2"))
            ' The picker's FormClosed handler restored the full selection filter.
            Assert.Equal(eZSelectionType.Z_SEL_ALL, host.App.Scene.Selection.SelectionFilterType)
            w.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AWrongThicknessIsRefusedAndCancelChangesNothing()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            ' Thickness "0" reads as 0 through Val, so OK is refused with a message and the dialog
            ' stays open.
            Choose(host, "STANDARD", "HPL", "Grey", "0")
            Dim answer = host.Answer
            host.Answer = Sub(f)
                              ' After the refused OK, the wrapper closes the dialog that is still
                              ' open, which leaves the cover untouched just as a cancel would.
                              answer(f)
                              f.Close()
                          End Sub
            Call New Pannello().ApplyCoverOnHit(New DropHook(host.App, part, 2))
            Assert.Contains("WRONG VALUES", host.All)
            Assert.Equal("_", part.Properties.GetValueByName("Cover1"))
            ' The cover set exists on a new panel but stays inactive.
            Assert.Equal(False, part.Attributes.Sets("Cover_0")("IsActive").AttributeValue)
        End Using
    End Sub

End Class
