Imports IronCAD
Imports IxnoVio

Public Class PanelDialogTests

    Private Shared Function NewPanel(host As Host) As Element
        Return New Pannello().CreateNewPanelPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White")
    End Function

    'the panel dialog opened on the part, answered by a; True when it ended with OK
    Private Shared Function Edit(host As Host, part As Element, a As Action(Of dlgPanel)) As Boolean
        host.Answer = Sub(f)
                          If TypeOf f Is dlgPanel Then a(CType(f, dlgPanel)) Else f.Close()
                      End Sub
        Return New Pannello().EditPanel(part)
    End Function

    <Fact>
    Public Sub EditingSizeAndMaterialChangesThePart()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Dim shown As String = ""
            Assert.True(Edit(host, part, Sub(d)
                                             shown = d.ComboH.Text & "|" & d.ComboMaterial.Text & "|" & d.ComboMatTypes.Text & "|" & d.txtPartNumber.Text & "|" & d.txtPricePanel.Text
                                             d.ComboL.Text = "500"
                                             d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("Black")
                                             d.btnOk.PerformClick()
                                         End Sub))
            Assert.Equal("400|Chipboard|White|PB18-White|10.2", shown)
            Assert.Equal({0.018, 0.4, 0.5}, part.BodySize.Select(Function(v) Math.Round(v, 6)))
            Assert.Equal("PB18-Black", part.BOMPartNumber)
            Assert.Equal("Chipboard Black 400x500x18", part.BOMDescription)
            Assert.Equal("Black", part.Material)
            Assert.Equal("500", part.Properties.GetValueByName("GARDENIA_PAN_L").ToString())
        End Using
    End Sub

End Class
