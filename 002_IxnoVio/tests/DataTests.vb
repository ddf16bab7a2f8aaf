Imports Infragistics.Win.UltraWinEditors
Imports IxnoVio

Public Class DataTests

    <Fact>
    Public Sub SampleMaterialsAreListedAndReadAsWritten()
        ' populateComboMaterialCategories reports success with True; the second argument is passed
        ' as 0 here.
        Dim categories As New ComboBox()
        Assert.True(DataUtils.populateComboMaterialCategories(categories, 0))
        ' Only the first item is compared in place and the rest are sorted, so the test fixes
        ' which category comes first but not the order of the others.
        Assert.Equal({"STANDARD", "Boards", "Solid"}, categories.Items.Cast(Of String).Take(1).Concat(categories.Items.Cast(Of String).Skip(1).OrderBy(Function(s) s)))

        Dim materials As New UltraComboEditor()
        Assert.True(DataUtils.populateComboMaterials("Boards", materials))
        Assert.Equal({"Chipboard", "Plywood"}, materials.Items.Cast(Of Object).Select(Function(i) i.DataValue.ToString()))

        ' MaterialType and S are set before the lookup, and the lookup leaves MaterialType's role
        ' visible: the texture expected below is "Black.png" for type "Black", while the other
        ' values are those of the Chipboard entry in the sample data.
        Dim panel As New Pannello() With {.MaterialType = "Black", .S = 25}
        Assert.True(DataUtils.populatePanelInformations("Boards", "Chipboard", panel))
        Assert.Equal("Black.png", panel.Texture)
        Assert.Equal(100, panel.Transparency)
        Assert.Equal(12.8, panel.UnitPrice)
        Assert.Equal(650, panel.Density)
        Assert.Equal(2, panel.UnitOfMeasure)
        Assert.Equal(10, panel.Discard)
        ' The expressions are kept as templates with their placeholders unfilled; they are only
        ' expanded when a part is written, as the panel tests show.
        Assert.Equal("PB<S>-<T>", panel.CodeExpression)
        Assert.Equal("Chipboard <T> <H>x<L>x<S>", panel.DescrExpression)
    End Sub

End Class
