Imports IronCAD
Imports IxnoVio

Public Class PanelDialogTests

    ''' <summary>
    ''' The panel is 600 long, 400 high and 18 thick, giving a BodySize of {0.018, 0.4, 0.6}.
    ''' </summary>
    Private Shared Function NewPanel(host As Host) As Element
        Return New Pannello().CreateNewPanelPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White")
    End Function

    'the panel dialog opened on the part, answered by a; True when it ended with OK
    Private Shared Function Edit(host As Host, part As Element, a As Action(Of dlgPanel), Optional panel As Pannello = Nothing) As Boolean
        ' Any other modal window, such as an error box, is closed so the dialog's own answer can
        ' continue.
        host.Answer = Sub(f)
                          If TypeOf f Is dlgPanel Then a(CType(f, dlgPanel)) Else f.Close()
                      End Sub
        ' A caller may pass its own Pannello so it can inspect the object's state after or during
        ' the edit.
        Return If(panel, New Pannello()).EditPanel(part)
    End Function

    'the sample data copied to a temp folder that PanelDir points at while a runs
    Private Shared Sub WithDataCopy(a As Action(Of String))
        ' The key is opened writable, because PanelDir is redirected below and restored
        ' afterwards.
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\", True)
        Dim strOld As String = key.GetValue("PanelDir")
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        FileIO.FileSystem.CopyDirectory(strOld, strDir)
        ' The copy's path is stored with a trailing slash, so configuration files written by the
        ' dialog go to the temporary copy and not to the shared data.
        key.SetValue("PanelDir", strDir & "/")
        Try
            a(strDir)
        Finally
            key.SetValue("PanelDir", strOld)
            IO.Directory.Delete(strDir, True)
            ' The Panel apply setting is reset to 1 because the apply-settings test turns it off
            ' through dlgApplyConfigSetting, and that choice would otherwise persist.
            SaveSetting("JalsarioEng-ApplyConfig", "Setting", "Panel", 1)
        End Try
    End Sub

    <Fact>
    Public Sub EditingSizeAndMaterialChangesThePart()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            ' This custom property is not part of the panel's own data, and the final assert
            ' checks that the edit keeps it.
            part.Properties.AddCustomProp("CalroniaProcessId1", "12", True)
            Dim shown As String = ""
            Assert.True(Edit(host, part, Sub(d)
                                             ' The values shown on opening come from the part: H
                                             ' 400, the Chipboard White material, part number
                                             ' PB18-White and unit price 10.2.
                                             shown = d.ComboH.Text & "|" & d.ComboMaterial.Text & "|" & d.ComboMatTypes.Text & "|" & d.txtPartNumber.Text & "|" & d.txtPricePanel.Text
                                             d.ComboL.Text = "500"
                                             d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("Black")
                                             d.ComboS.Text = "25"
                                             d.txtPricePanel.Text = "80.5"
                                             d.btnOk.PerformClick()
                                         End Sub))
            ' The dialog shows 400 for the height, and the part's 0.4 body size is consistent with
            ' that.
            Assert.Equal("400|Chipboard|White|PB18-White|10.2", shown)
            ' The new L of 500 and S of 25 change BodySize from {0.018, 0.4, 0.6} to {0.025, 0.4,
            ' 0.5}; the height is unchanged.
            Assert.Equal({0.025, 0.4, 0.5}, part.BodySize.Select(Function(v) Math.Round(v, 6)))
            Assert.Equal(80.5, part.Attributes.Sets("GARDENIAPanello")("UnitPrice").AttributeValue)
            Assert.Equal("PB25-Black", part.BOMPartNumber)
            ' The description expression "Chipboard <T> <H>x<L>x<S>" gives Black for T and 400,
            ' 500 and 25 for the sizes.
            Assert.Equal("Chipboard Black 400x500x25", part.BOMDescription)
            Assert.Equal("Black", part.Material)
            Assert.Equal("Black", part.Attributes.Sets("GARDENIAPanello")("MaterialType").AttributeValue)
            Assert.Equal("500", part.Properties.GetValueByName("GARDENIA_PAN_L").ToString())
            Assert.Equal("12", part.Properties.GetValueByName("CalroniaProcessId1"))
        End Using
    End Sub

    <Fact>
    Public Sub AWrongSizeIsRefusedAndCancelChangesNothing()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            ' Edit returns False because the dialog ends with Cancel after the refused OK.
            Assert.False(Edit(host, part, Sub(d)
                                              d.ComboL.Text = "800"
                                              d.ComboH.Text = "abc"
                                              d.btnOk.PerformClick()
                                              d.btnCancel.PerformClick()
                                          End Sub))
            Assert.Contains("WRONG VALUES EDITED", host.All)
            ' The valid L of 800 is not applied either: a refused OK writes nothing, so the size
            ' stays {0.018, 0.4, 0.6}.
            Assert.Equal({0.018, 0.4, 0.6}, part.BodySize.Select(Function(v) Math.Round(v, 6)))
            Assert.Equal("PB18-White", part.BOMPartNumber)
        End Using
    End Sub

    <Fact>
    Public Sub ABorderSetForAllEdgesIsWrittenOnOk()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Dim panel As New Pannello()
            Dim applied As String = ""
            Edit(host, part, Sub(d)
                                 ' Node "B0" is the first border; with ToggleApplyToAllBorders
                                 ' set, its material goes to all four Border properties.
                                 d.TreePanel.Nodes(0).Nodes("B0").Selected = True
                                 d.OptBorderOn.Checked = True
                                 d.ComboMaterialBorder.SelectedIndex = d.ComboMaterialBorder.FindStringExact("ABS")
                                 d.ComboMatTypesBorder.SelectedIndex = d.ComboMatTypesBorder.FindStringExact("White")
                                 d.ToggleApplyToAllBorders.Checked = True
                                 ' The checked item at index 1 is the Lacquering treatment, as the
                                 ' asserts below show.
                                 d.CheckListTreatmentBorder.SetItemChecked(1, True)
                                 d.btnApplyTreatment.PerformClick()
                                 ' The treatments are read from the passed Pannello while the
                                 ' dialog is still open, which shows that Apply Treatment updates
                                 ' that object before OK.
                                 applied = String.Join(",", panel.Borders(0).Treatments)
                                 d.btnOk.PerformClick()
                             End Sub, panel)
            Assert.Equal({"White", "White", "White", "White"}, {1, 2, 3, 4}.Select(Function(i) part.Properties.GetValueByName("Border" & i).ToString()))
            Assert.Equal("Lacquering", applied)
            Assert.Contains("Lacquering", part.Attributes.Sets("Border_1")("Treatments").AttributeValue.ToString())
            ' Read back and written again, the treatments stay as they were.
            Edit(host, part, Sub(d) d.btnOk.PerformClick())
            ' Stored, the list ends each treatment with a semicolon.
            Assert.Equal("Lacquering;", part.Attributes.Sets("Border_1")("Treatments").AttributeValue)
        End Using
    End Sub

    <Fact>
    Public Sub CurvedPanelAndChamfersAreBuiltAndReadBack()
        Using host As New Host()
            Dim part As Element = NewPanel(host)
            Edit(host, part, Sub(d)
                                 d.ToggleCurved.Checked = True
                                 ' This is a curved panel with a value of 50, arc direction 1 and
                                 ' edge choices 2 on top and 1 on the left; the second edit checks
                                 ' that all of them are shown again.
                                 d.ComboVar.Text = "50"
                                 d.ComboDirArc.SelectedIndex = 1
                                 d.ComboEdgeTop.SelectedIndex = 2
                                 d.ComboEdgeLeft.SelectedIndex = 1
                                 d.btnOk.PerformClick()
                             End Sub)
            Dim shown As String = ""
            Edit(host, part, Sub(d)
                                 shown = d.ToggleCurved.Checked & "|" & d.ComboVar.Text & "|" & d.ComboDirArc.SelectedIndex & "|" & d.ComboEdgeTop.SelectedIndex & "|" & d.ComboEdgeLeft.SelectedIndex
                                 ' The dialog is closed without OK so that reading it back writes
                                 ' nothing.
                                 d.Close()
                             End Sub)
            Assert.Equal("True|50|1|2|1", shown)
        End Using
    End Sub

    <Fact>
    Public Sub AConfigurationSavedFromTheDialogIsListedAndApplied()
        WithDataCopy(Sub(strDir)
                         Using host As New Host()
                             ' The node is kept for use after the dialog closes, for its text and
                             ' its key.
                             Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
                             Edit(host, NewPanel(host), Sub(d)
                                                            d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("Black")
                                                            d.ComboS.Text = "25"
                                                            ' The configuration is saved from the dialog's
                                                            ' current values, Black and 25, which have not been
                                                            ' written to the part; its name uses the description
                                                            ' expression with 400 and 600 from the part.
                                                            d.tsBtnNewConfig.PerformClick()
                                                            node = d.TreeConfig.Nodes(0).Nodes("MAT_Chipboard").Nodes.Last()
                                                            d.Close()
                                                        End Sub)
                             Assert.Equal("Chipboard Black 400x600x25", node.Text)
                             Dim strXml As String = IO.File.ReadAllText(strDir & "/Configurations/Configurations.xml")
                             Assert.Contains("<Name>Chipboard Black 400x600x25</Name>", strXml)
                             ' The saved configuration carries Chipboard's unit price of 10.2.
                             Assert.Contains("<UnitPrice>10.2</UnitPrice>", strXml)
                             Dim other As Element = NewPanel(host)
                             ' Configuration node keys are "ID" followed by the number, as in
                             ' "ID1" below, so Substring(2) with Val gives the configuration
                             ' number.
                             Assert.True(New Pannello(other).ApplyConfiguration(Val(node.Key.Substring(2))))
                             Assert.Equal("Black", other.Material)
                             Assert.Equal(0.025, Math.Round(other.BodySize(0), 6))
                             Edit(host, other, Sub(d)
                                                   ' Answer is replaced inside the dialog so that the
                                                   ' delete confirmation is answered Yes, and setting
                                                   ' DialogResult on a modal form closes it.
                                                   host.Answer = Sub(f) f.DialogResult = DialogResult.Yes
                                                   d.TreeConfig.GetNodeByKey(node.Key).Selected = True
                                                   d.tsBtnDeleteConfig.PerformClick()
                                                   d.Close()
                                               End Sub)
                             Assert.DoesNotContain("Chipboard Black", IO.File.ReadAllText(strDir & "/Configurations/Configurations.xml"))
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub AConfigurationKeepsTheTypeOfItsBorders()
        WithDataCopy(Sub(strDir)
                         Using host As New Host()
                             Dim part As Element = NewPanel(host)
                             Dim strKey As String = ""
                             Edit(host, part, Sub(d)
                                                  d.TreePanel.Nodes(0).Nodes("B0").Selected = True
                                                  d.OptBorderOn.Checked = True
                                                  d.ComboMaterialBorder.SelectedIndex = d.ComboMaterialBorder.FindStringExact("ABS")
                                                  d.ComboMatTypesBorder.SelectedIndex = d.ComboMatTypesBorder.FindStringExact("White")
                                                  ' The border is written to the part first; the
                                                  ' second edit then saves a configuration from that
                                                  ' part, so the configuration's border data comes
                                                  ' from the stored part.
                                                  d.btnOk.PerformClick()
                                              End Sub)
                             Edit(host, part, Sub(d)
                                                  d.tsBtnNewConfig.PerformClick()
                                                  strKey = d.TreeConfig.Nodes(0).Nodes("MAT_Chipboard").Nodes.Last().Key
                                                  d.Close()
                                              End Sub)
                             Dim other As Element = NewPanel(host)
                             Assert.True(New Pannello(other).ApplyConfiguration(Val(strKey.Substring(2))))
                             ' At least one border property of the other panel must take White
                             ' from the configuration.
                             Assert.Contains("White", {1, 2, 3, 4}.Select(Function(i) other.Properties.GetValueByName("Border" & i).ToString()))
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub ApplySettingsDecideWhatAConfigurationChanges()
        WithDataCopy(Sub(strDir)
                         Using host As New Host()
                             Dim part As Element = NewPanel(host)
                             Edit(host, part, Sub(d)
                                                  host.Answer = Sub(f)
                                                                    ' TogglePanel is turned off before OK, so applying a
                                                                    ' configuration leaves the panel's own material
                                                                    ' alone.
                                                                    If TypeOf f Is dlgApplyConfigSetting Then CType(f, dlgApplyConfigSetting).TogglePanel.Checked = False : CType(f, dlgApplyConfigSetting).btnOk.PerformClick()
                                                                End Sub
                                                  d.tsBtnApplySettings.PerformClick()
                                                  ' Black is applied to the part before configuration
                                                  ' ID1 is applied, and it stays Black afterwards
                                                  ' because of the setting, while the border still
                                                  ' takes ABS from ID1.
                                                  d.ComboMatTypes.SelectedIndex = d.ComboMatTypes.FindStringExact("Black")
                                                  d.btnApply.PerformClick()
                                                  d.TreeConfig.Nodes(0).Nodes("MAT_Chipboard").Nodes("ID1").Selected = True
                                                  d.tsBtnApplyConfig.PerformClick()
                                                  d.Close()
                                              End Sub)
                             Assert.Equal("Black", part.Material)
                             Assert.Equal("ABS", part.Attributes.Sets("Border_1")("Material").AttributeValue)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub DisplayConfigurationShowsItsPanelCoversAndBorders()
        Using host As New Host()
            Dim grids As String = ""
            host.Answer = Sub(f)
                              Dim d As dlgConfigInfo = f
                              ' The values in column 1 of each grid are joined with ";" and the
                              ' three grids with "|", so the asserts can look at each grid by its
                              ' position.
                              grids = String.Join("|", {d.GridPanel, d.GridCovers, d.GridBorders}.Select(Function(g) String.Join(";", g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))))
                              f.Close()
                          End Sub
            ' Configuration 1 is in the sample data, and DisplayConfiguration shows it in
            ' dlgConfigInfo, which the answer reads and closes.
            Call New Pannello().DisplayConfiguration(1)
            Assert.Contains("Chipboard", grids.Split("|"c)(0))
            Assert.Contains("HPL", grids.Split("|"c)(1))
            Assert.Contains("ABS", grids.Split("|"c)(2))
        End Using
    End Sub

End Class
