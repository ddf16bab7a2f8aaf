Imports interop.ICApiIronCAD
Imports IronCAD
Imports IxnoVio

Public Class PanelTests

    ''' <summary>
    ''' The optional Pannello lets a test keep the object that built the part, for example to ask
    ''' for its price.
    ''' </summary>
    Private Shared Function NewPanel(host As Host, Optional panel As Pannello = Nothing) As Element
        Return If(panel, New Pannello()).CreateNewPanelPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White")
    End Function

    <Fact>
    Public Sub CreateNewPanelPartMakesAPanelInTheScene()
        Using host As New Host()
            Dim panel As New Pannello()
            Dim part As Element = NewPanel(host, panel)
            Assert.Equal(eZElementType.Z_ELEMENT_PART, part.Type)
            Assert.Equal({0.018, 0.4, 0.6}, part.BodySize.Select(Function(v) Math.Round(v, 6)))
            Assert.Equal("White", part.Material)
            Assert.Equal("PB18-White", part.BOMPartNumber)
            Assert.Equal("Chipboard White 400x600x18", part.BOMDescription)
            Assert.Equal("Chipboard", part.Attributes.Sets("GARDENIAPanello")("Material").AttributeValue)
            Assert.Equal("600", part.Properties.GetValueByName("GARDENIA_PAN_L").ToString())
            ' The price is the area times 1.1 for Chipboard's discard of 10, times the unit price:
            ' 0.24 × 1.1 × 10.2 = 2.6928.
            Assert.Equal(0.4 * 0.6 * 1.1 * 10.2, panel.GetTotalPrice(), 6)
            ' Per linear metre the 600 mm length counts as 0.6 m.
            panel.UnitOfMeasure = 1
            ' That is 0.6 × 1.1 × 10.2 = 6.732.
            Assert.Equal(0.6 * 1.1 * 10.2, panel.GetTotalPrice(), 6)
            ' An empty log means that creating the panel and pricing it opened no modal window.
            Assert.Equal("", host.All)
        End Using
    End Sub

    <Fact>
    Public Sub TheOtherCreationEntryPointsMakePanelParts()
        Using host As New Host()
            Dim parts As New List(Of Element) From {
                New Pannello().CreateNewPanelPartWithoutAssembly(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White"),
                New Pannello().CreateNewPanelPartAngular(host.Page.Shape, 600, 400, 18, False, "Boards", "Chipboard", "White"),
                New Pannello().CreateNewPanelPartAngular1(host.Page.Shape, 600, 400, 18, False, 1L),
                New Pannello().CreateNewPanelPartL(host.Page.Shape, 600, 400, 18, False, 1L),
                New Pannello().CreateNewPanelDoorPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White")}
            For Each made As Element In parts
                ' Some return the panel's container assembly.
                Dim part As Element = If(made.Type = eZElementType.Z_ELEMENT_PART, made, made.Descendants().First(Function(e) e.Type = eZElementType.Z_ELEMENT_PART))
                Assert.NotNull(part.Attributes.GetAttributeSet("GARDENIAPanello"))
                Assert.Equal("600", part.Properties.GetValueByName("GARDENIA_PAN_L").ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRefreshesThePanelPropertiesAfterASizeChange()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            ' The sizebox width of the part's first child is set to 500, and Update is expected to
            ' carry it into both height properties.
            part.Children(0).Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1).Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triWidth).Value = 500
            Call New Pannello().Update(part)
            Assert.Equal("500", part.Properties.GetValueByName("GARDENIA_PAR_H").ToString())
            Assert.Equal("500", part.Properties.GetValueByName("GARDENIA_PAN_H").ToString())
        End Using
    End Sub

    <Fact>
    Public Sub HoveringAPanelDrawsItsInformation()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Dim renderer As New Renderer()
            ' The overlay is drawn into a renderer that keeps the texts it is given, so the drawn
            ' information can be checked as strings.
            part.Extensions("IxnoVio.PannelloEDO").OnHotDraw(part, renderer, False)
            Dim texts As String = String.Join("|", renderer.Texts)
            Assert.Contains("Chipboard", texts)
            Assert.Contains("600", texts)
        End Using
    End Sub

    <Fact>
    Public Sub APanelDroppedOnAFaceStandsOnItAndOpensItsDialog()
        Using host As New Host()
            ' The part is placed at y -0.02, and the expected panel position below reflects that
            ' offset.
            Dim part As Element = host.App.Scene.Root.Add(New Element(eZElementType.Z_ELEMENT_PART, "Door") With {.Position = {0, -0.02, 0}})
            part.Add(New Element(eZElementType.Z_ELEMENT_FEATURE_EXTRUDE, "Body") With {.Size = {0.716, 0.596, 0.019}})
            ' The drop hits face index 1 of the part.
            Call New Pannello().CreatePanelOnHit(New DropHook(host.App, part, 1))
            Dim panel As Element = host.App.Scene.Root.Descendants().First(Function(e) e.Attributes.GetAttributeSet("GARDENIAPanello") IsNot Nothing)
            ' From the middle of face 1 (-X) out along its normal.
            Assert.Equal({0, 0.278, 0.0095}, panel.GlobalPosition.Select(Function(v) Math.Round(v, 6)))
            ' The fourth bounding box value of the new panel's body is expected to be 0.
            Assert.Equal(0, CType(panel.PartBody.GetBoundingBox(), Double())(3), 6)
            ' OK writes the panel with its information overlay.
            Assert.Single(Application.OpenForms.OfType(Of dlgPanel)).btnOk.PerformClick()
            Assert.Contains("IxnoVio.PannelloEDO", panel.Extensions.Keys)
            ' With no material chosen, the scene is still saved, and the panel reads back its size.
            Dim path As String = IO.Path.GetTempFileName()
            ' The scene is saved to a temporary file and loaded again, and the panel read back
            ' must have the same body size.
            SceneFile.Save(host.App.Scene, path)
            Assert.Equal(panel.BodySize, SceneFile.Load(path).Root.Descendants().First(Function(e) e.Attributes.GetAttributeSet("GARDENIAPanello") IsNot Nothing).BodySize)
        End Using
    End Sub

    <Fact>
    Public Sub DroppingThePanelItemAsksForTheLicence()
        Using host As New Host()
            ' Without a licence the drop shows a message, which Host records and closes, and no
            ' panel is added to the scene.
            Call New Pannello().OnDragDropCreatePanel(New DropHook(host.App, 0, 0, 0))
            Assert.Contains("License not found", host.All)
            Assert.Empty(host.App.Scene.Root.Children)
        End Using
    End Sub

End Class
