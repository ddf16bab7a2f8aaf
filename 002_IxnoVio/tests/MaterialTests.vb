Imports IronCAD
Imports IxnoVio

Public Class MaterialTests

    ''' <summary>
    ''' The registry section for material-change preferences read and written with VB's GetSetting
    ''' and SaveSetting; the keys used are "Dialog" and "Overwrite".
    ''' </summary>
    Private Const Sec As String = "JalsarioEng-BOMMaterialSetting"

    ''' <summary>
    ''' Controls.Find searches nested containers, and the first match is taken; an unknown name
    ''' gives an empty array and indexing it throws.
    ''' </summary>
    Private Shared Function Ctl(f As Form, strName As String) As Object
        Return f.Controls.Find(strName, True)(0)
    End Function

    ' Two selected panels, the drop's material change behind the licence check, the settings dialog and the
    ' change dialog answered by settings and choose; the user's material settings are restored afterwards.
    Private Shared Function ChangeMaterial(host As Host, settings As Action(Of Form), choose As Action(Of Form)) As Element()
        ' GetAllSettings returns Nothing for a key with no values, otherwise a two-column array of
        ' name and value, so both outcomes are kept for the restore below.
        Dim kept = {"Dialog", "Overwrite"}.ToDictionary(Function(k) k, Function(k) GetAllSettings(Sec, k))
        Try
            ' This setting is turned on so that the flow includes the settings dialog answered
            ' below.
            SaveSetting(Sec, "Dialog", "ShowDialog", "1")
            ' Both panels are 600 × 400 × 18 Chipboard White, so every change seen afterwards
            ' comes from the material change.
            Dim parts = {0, 1}.Select(Function(i) DirectCast(New Pannello().CreateNewPanelPart(host.Page.Shape, 600, 400, 18, False, False, "Boards", "Chipboard", "White"), Element)).ToArray()
            host.App.Scene.Selection.Selected.AddRange(parts)
            host.Answer = Sub(f)
                              If TypeOf f Is dlgMaterialSettings Then
                                  settings(f)
                                  Ctl(f, "btnOk").PerformClick()
                              ElseIf TypeOf f Is dlgMaterialChange Then
                                  choose(f)
                              Else
                                  f.Close()
                              End If
                          End Sub
            Call New Pannello().ChangeMaterialToSelection(New DropHook(host.App, 0, 0, 0))
            Return parts
        Finally
            For Each k In kept.Keys
                Dim now = GetAllSettings(Sec, k)
                ' An upper bound of -1 makes the loop run zero times when the key has no values,
                ' so a missing key needs no special case.
                For i = 0 To If(now Is Nothing, -1, now.GetUpperBound(0))
                    DeleteSetting(Sec, k, now(i, 0))
                Next
                For i = 0 To If(kept(k) Is Nothing, -1, kept(k).GetUpperBound(0))
                    SaveSetting(Sec, k, kept(k)(i, 0), kept(k)(i, 1))
                Next
            Next
            ' If neither key existed before the test, the whole section is removed so the test
            ' leaves nothing behind.
            If kept.Values.All(Function(v) v Is Nothing) Then DeleteSetting(Sec)
        End Try
    End Function

    ' Oak, type Dark, the thickness applied, grain along the depth, then OK (the dialog closed if it stays)
    Private Shared Sub ChooseOak(f As Form, strThickness As String)
        Ctl(f, "ComboCategory").SelectedItem = "Solid"
        Ctl(f, "ComboMaterial").SelectedIndex = Ctl(f, "ComboMaterial").FindStringExact("Oak")
        Ctl(f, "ComboType").SelectedIndex = 1
        Ctl(f, "ComboS").Text = strThickness
        Ctl(f, "ToggleApplyThickness").Checked = True
        ' Grain index 4 is stored as GrainDirection "2", as the change test asserts.
        Ctl(f, "ComboGrain").SelectedIndex = 4
        Ctl(f, "btnOk").PerformClick()
        ' When the values are refused the dialog stays open, and closing it here ends the flow.
        If f.Visible Then f.Close()
    End Sub

    Private Shared Function Attr(part As Element, strName As String) As String
        Return part.Attributes.Sets("GARDENIAPanello")(strName).AttributeValue.ToString()
    End Function

    <Fact>
    Public Sub TheLibraryListsTheMaterialsAndShowsTheChosenOne()
        Using host As New Host(), owner As New Form()
            ' The main frame's handle points at a real form so the material window has an owner.
            host.App.MainFrame.HWND = owner.Handle.ToInt64()
            Call New Pannello().OpenMaterialDefinition(host.Page)
            ' The material window is still open after the call returns and Host answers only modal
            ' windows, so it is shown modeless and is driven directly here.
            Dim f As Form = Application.OpenForms.OfType(Of dlgMaterials).Single()
            Dim cCategory As ComboBox = Ctl(f, "ComboCategory")
            ' The category order is not fixed, so the names are compared sorted.
            Assert.Equal({"Boards", "Solid", "STANDARD"}, cCategory.Items.Cast(Of String).OrderBy(Function(s) s))
            Assert.Equal("MDF", Ctl(f, "ComboMaterial").Text)
            cCategory.SelectedItem = "Boards"
            Assert.Equal("Chipboard", Ctl(f, "ComboMaterial").Text)
            Ctl(f, "ComboS").SelectedItem = "25"
            Ctl(f, "ComboType").SelectedIndex = 1
            Dim grid As DataGridView = Ctl(f, "GridMaterial")
            ' Column 1 of the grid holds the values; rows with no value yield Nothing through the
            ' null-conditional call.
            Dim values = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value?.ToString()).ToList()
            Assert.Equal({"Grey.png", "100", "12.8", "MQ", "10", "650", "NONE"}, values.Take(7))
            Assert.Equal("PB<S>-<T>", values(10))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChangingTheMaterialChangesEverySelectedPanel()
        Using host As New Host()
            ' With ToggleDiscard on, Discard takes Oak's value of 20; the next test leaves it off
            ' and the panel keeps Chipboard's 10.
            Dim parts = ChangeMaterial(host, Sub(f) Ctl(f, "ToggleDiscard").Checked = True, Sub(f) ChooseOak(f, "27"))
            For Each part In parts
                Assert.Equal({"Solid", "Oak", "Dark", "Walnut.png", "20", "2"}, {"MaterialCategory", "Material", "MaterialType", "Texture", "Discard", "GrainDirection"}.Select(Function(n) Attr(part, n)))
                ' The applied thickness of 27 becomes 0.027 on the first body axis.
                Assert.Equal(0.027, part.BodySize(0), 6)
                Assert.Equal(750, part.MassDensity)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheOverwriteFlagsChosenAreKeptAndRespected()
        Using host As New Host()
            Dim strSaved As String = Nothing
            Dim parts = ChangeMaterial(host, Sub(f) Ctl(f, "ToggleDiscard").Checked = False,
                                       Sub(f)
                                           ' The flag is read while the change dialog is open,
                                           ' which shows that the settings dialog's choice was
                                           ' already saved as "0" by then.
                                           strSaved = GetSetting(Sec, "Overwrite", "Discard")
                                           ChooseOak(f, "27")
                                       End Sub)
            Assert.Equal("0", strSaved)
            Assert.Equal({"Oak", "10"}, {"Material", "Discard"}.Select(Function(n) Attr(parts(0), n)))
        End Using
    End Sub

    <Fact>
    Public Sub AWrongThicknessIsRefusedAndNothingChanges()
        Using host As New Host()
            ' The empty action leaves the settings dialog as it opens, so only the bad thickness
            ' can cause the refusal.
            Dim parts = ChangeMaterial(host, Sub(f)
                                             End Sub, Sub(f) ChooseOak(f, "x"))
            Assert.Contains("WRONG VALUES EDITED", host.All)
            Assert.Equal("Chipboard", Attr(parts(0), "Material"))
        End Using
    End Sub

End Class
