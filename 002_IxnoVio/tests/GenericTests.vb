Imports interop.ICApiIronCAD
Imports IronCAD
Imports IxnoVio

Public Class GenericTests

    ''' <summary>
    ''' The extruded body is 0.716 × 0.596 × 0.019 in scene units; the edit test sees these as 716,
    ''' 596 and 19 millimetres.
    ''' </summary>
    Private Shared Function NewPart(host As Host, name As String) As Element
        Dim part As Element = host.App.Scene.Root.Add(New Element(eZElementType.Z_ELEMENT_PART, name))
        part.Add(New Element(eZElementType.Z_ELEMENT_FEATURE_EXTRUDE, "Body") With {.Size = {0.716, 0.596, 0.019}})
        Return part
    End Function

    ''' <summary>
    ''' Answer is set before the call because StartCreationOfGenericPanel shows dlgGeneric modally
    ''' and only returns after Host has run this answer on idle.
    ''' </summary>
    Private Shared Sub Create(host As Host, part As Element)
        host.Answer = Sub(f)
                          Dim d As dlgGeneric = f
                          d.ComboMatCategory.SelectedItem = "Boards"
                          ' The order matters: category first, then material, then type, because
                          ' each list searched by name is filled from the choice made before it.
                          d.ComboMaterial.SelectedIndex = d.ComboMaterial.FindStringExact("Chipboard")
                          d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("Grey")
                          d.toggleApplyTexture.Checked = True
                          d.ComboCategory.SelectedItem = "Front"
                          d.btnOk.PerformClick()
                      End Sub
        Call New Generic().StartCreationOfGenericPanel(part)
    End Sub

    <Fact>
    Public Sub StartCreationMakesAPartAGenericPanel()
        Using host As New Host()
            Dim part As Element = NewPart(host, "Door")
            Create(host, part)
            Dim attrs = part.Attributes.Sets("GARDENIAPanelloGeneric")
            Assert.Equal("Chipboard", attrs("Material").AttributeValue)
            Assert.Equal("Grey", attrs("MaterialType").AttributeValue)
            Assert.Equal("Grey.png", attrs("Texture").AttributeValue)
            ' The part number follows the code expression PB<S>-<T>: 19 comes from the 0.019 body
            ' size and Grey from the chosen type.
            Assert.Equal("PB19-Grey", part.BOMPartNumber)
            Assert.Equal("Chipboard", part.Material)
            ' The part gets an add-on component, and its class ID variable is checked against this
            ' fixed value.
            Assert.Equal("{77311BFB-70FD-4de1-B007-D6FE770F5D6F}", part.Components(IronCADCOMInterop.EyeShapeComponentTypes.triAddOn).Item(1).Variable(IronCADCOMInterop.EyeAddOnComponentVariables.triClassID).Value)
            Assert.Equal("Front", part.Properties.GetValueByName("CATEGORY"))
            ' This is the extension key that the hover test later uses to draw the panel's
            ' information.
            Assert.Contains("IxnoVio.PannelloEDO", part.Extensions.Keys)
            ' The two covers lie on the panel's two opposite faces.
            Assert.Equal({"5", "6"}, {0, 1}.Select(Function(i) part.Attributes.Sets("Cover_" & i)("IDFaceIndex").AttributeValue.ToString()))
            ' Host records every modal window it sees, so a single text means only the generic
            ' dialog opened and no message box followed.
            Assert.Single(host.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub EditPanelShowsAndWritesBackTheGenericPanel()
        Using host As New Host()
            Dim part As Element = NewPart(host, "Door")
            Create(host, part)
            ' The dialog's state can only be read while it is open, so it is captured inside the
            ' answer.
            Dim shown As String = ""
            Dim g As New Generic()
            host.Answer = Sub(f)
                              Dim d As dlgGeneric = f
                              ' The second level of the tree holds six nodes; the asserts below
                              ' show that node 0 is Cover_0 and node 2 is Border_1.
                              shown = d.ComboMaterial.Text & "|" & d.ComboMatTypes.Text & "|" & d.txtL.Text & "|" & d.TreePanel.Nodes(0).Nodes.Count
                              d.ComboMaggH.SelectedIndex = 1
                              d.txtMaggH.Text = "S + 2"
                              d.OptGrainDirL.Checked = True
                              d.ComboUnitPanel.SelectedIndex = 1
                              ' Each tree node is selected before its option is set, because the
                              ' option controls act on the selected item: OptCoverOn activates
                              ' Cover_0, and the border text lands on Border_1.
                              d.TreePanel.Nodes(0).Nodes(0).Selected = True
                              d.OptCoverOn.Checked = True
                              d.TreePanel.Nodes(0).Nodes(2).Selected = True
                              d.txtMaggLBorder.Text = "2"
                              d.btnOk.PerformClick()
                          End Sub
            ' The same Generic instance is queried afterwards, so the cut sizes read below are the
            ' ones this edit computed.
            g.EditPanel(part)
            Assert.Equal("Chipboard|Grey|716|6", shown)
            Dim attrs = part.Attributes.Sets("GARDENIAPanelloGeneric")
            Assert.Equal(1, attrs("OverDimOptionH").AttributeValue)
            Assert.Equal("S + 2", attrs("OverDimValueH").AttributeValue)
            ' The cut height adds the formula's percentage: 596 + 596 * (19 + 2) / 100.
            Dim dH, dL, dS As Double
            ' The three sizes are returned through ByRef arguments.
            g.getMisuraSezionataOfPanel(dH, dL, dS)
            Assert.Equal(721.16, dH, 6)
            ' Choosing OptGrainDirL stores 2; a panel whose grain was never chosen keeps 0, as the
            ' cancel test shows.
            Assert.Equal(2, attrs("GrainDirection").AttributeValue)
            Assert.Equal(1, attrs("UnitOfMeasure").AttributeValue)
            Assert.Equal(True, part.Attributes.Sets("Cover_0")("IsActive").AttributeValue)
            ' The active cover's cut length comes from the generic panel's L.
            Assert.Equal("716", CStr(part.Properties.GetValueByName("Cover1Total1")))
            Assert.Equal("2", part.Attributes.Sets("Border_1")("OveridimL").AttributeValue)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongOverDimensionIsRefusedAndCancelChangesNothing()
        Using host As New Host()
            Dim part As Element = NewPart(host, "Door")
            Create(host, part)
            host.Answer = Sub(f)
                              Dim d As dlgGeneric = TryCast(f, dlgGeneric)
                              ' Host calls Answer for every new modal window, including the error
                              ' box shown when OK is refused; anything that is not the dialog is
                              ' simply closed.
                              If d Is Nothing Then f.Close() : Return
                              d.txtMaggH.Text = "five mm"
                              d.OptGrainDirH.Checked = True
                              ' The refused OK shows the error box modally, and its message loop
                              ' raises Idle again, so this answer runs nested and closes the box
                              ' before Cancel is clicked.
                              d.btnOk.PerformClick()
                              d.btnCancel.PerformClick()
                          End Sub
            Call New Generic().EditPanel(part)
            Assert.Contains("WRONG VALUES EDITED", host.All)
            Dim attrs = part.Attributes.Sets("GARDENIAPanelloGeneric")
            ' After Cancel the attributes keep the values written at creation, "0" and 0.
            Assert.Equal("0", attrs("OverDimValueH").AttributeValue)
            Assert.Equal(0, attrs("GrainDirection").AttributeValue)
        End Using
    End Sub

    <Fact>
    Public Sub SeveralSelectedPartsBecomeGenericPanels()
        Using host As New Host()
            Dim parts As Element() = {NewPart(host, "Door"), NewPart(host, "Side")}
            ' The parts must already be selected, because the dialog acts on the scene's
            ' selection.
            host.App.Scene.Selection.Selected.AddRange(parts)
            host.Answer = Sub(f)
                              Dim d As dlgGenericBySelection = f
                              d.ComboMatCategory.SelectedItem = "Boards"
                              ' Only category and type are chosen here, yet both parts end with
                              ' the Chipboard-style part number built from their 0.019 bodies.
                              d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("White")
                              d.toggleApplyTexture.Checked = True
                              d.btnOk.PerformClick()
                          End Sub
            ' The Generic object is given the host page and handed to the dialog, which applies
            ' the choice to each selected part through it.
            Dim g As New Generic() With {.ICPage = host.Page}
            Call New dlgGenericBySelection() With {.OKEPanel = g}.ShowDialog()
            For Each part As Element In parts
                Assert.Equal("White", part.Attributes.Sets("GARDENIAPanelloGeneric")("MaterialType").AttributeValue)
                Assert.Equal("PB19-White", part.BOMPartNumber)
            Next
        End Using
    End Sub

End Class
