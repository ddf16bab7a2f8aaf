' Works out a part's overall dimensions and runs the drag-and-drop entry point that creates a
' generic panel from it. OnDragDropCreateGenericPanel first checks the license, then finds the
' host application and the selected or dropped shape. For a single shape it stores the element and
' body and works out the dimensions into m_dblL, m_dblS and m_dblH before it opens the dlgGeneric
' dialog. GetDimensionalValues repeats that dimension step for the element already held in
' m_cIZPanelElm, so that field must be set before it is called.
Imports ICAODBUtils
Imports ICAOBaseInterfaces
Imports ICAOBaseControls
Imports ICADBManagement
Imports ICAOBaseCommands
Imports ICAOBaseForms
Imports infragistics.performance.CounterOptions
Imports infragistics.win.ultrawintree

Partial Public Class Generic

    ''' <summary>
    ''' Sorts the bounding-box extents of m_cIZPanelElm into largest (m_dblL), smallest (m_dblS) and
    ''' middle (m_dblH). For example, extents of 600, 300 and 18 give L=600, S=18 and H=300.
    ''' </summary>
    Private Sub GetDimensionalValues()
        Dim Profile1 As Double
        Dim Profile2 As Double
        Dim Profile3 As Double
        Dim tIPart As interop.ICApiIronCAD.IZPart                       'Dichiaro la variabile che conterrà il pannello
        Dim tIBody As interop.ICApiIronCAD.IZBody
        tIPart = m_cIZPanelElm
        tIBody = tIPart.GetBody(True)
        Dim BoundBox = tIBody.GetBoundingBox
        ' BoundBox(0..2) is one corner and BoundBox(3..5) the opposite corner. Each profile
        ' measures from the first corner while changing a single coordinate, so it gives one axis
        ' extent, scaled by 1000.
        Profile1 = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(0), BoundBox(1), BoundBox(5)) * 1000
        Profile2 = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(0), BoundBox(4), BoundBox(2)) * 1000
        Profile3 = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(3), BoundBox(1), BoundBox(2)) * 1000
        Dim tempMAX As Double = Math.Max(Profile1, Profile2)
        m_dblL = Math.Max(tempMAX, Profile3)
        Dim tempMIN As Double = Math.Min(Profile1, Profile2)
        m_dblS = Math.Min(tempMIN, Profile3)
        ' m_dblH is set only when a profile lies strictly between S and L. With ties such as 600,
        ' 600 and 18, none matches and m_dblH keeps its earlier value; if that value is 0, the
        ' next line uses L.
        If Profile1 > m_dblS And Profile1 < m_dblL Then m_dblH = Profile1
        If Profile2 > m_dblS And Profile2 < m_dblL Then m_dblH = Profile2
        If Profile3 > m_dblS And Profile3 < m_dblL Then m_dblH = Profile3
        If m_dblH = 0 Then m_dblH = m_dblL
    End Sub

    ''' <summary>
    ''' The license gate runs first. The drop is handled only when iOK becomes True, which happens
    ''' through either a valid JalsarioEng.lic file or the hardware key feature. iOK starts False.
    ''' </summary>
    Public Sub OnDragDropCreateGenericPanel(ByVal pDragDropHook As Object)
        Const iOKE_PROD_B_PANEL As Integer = 10
        Dim iOK As Boolean
        If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") Then
            Dim oLic As New JalsarioMain.JalsarioLic
            Dim lLogIn As Long = 0
            Dim lLogOutError As Long = 0
            oLic.SilentMode = False
            lLogIn = oLic.verifyOKELicense(GetAppFolder() & "\JalsarioEng.lic", "", lLogOutError)
            ' The file check passes only when the login result minus the logout error equals this
            ' fixed expected value.
            If (lLogIn - lLogOutError) <> 90929500 Then
                iOK = False
            Else
                iOK = True
            End If
            oLic = Nothing
            If iOK = False Then
                System.Windows.Forms.MessageBox.Show("LicenseFile is not valid !" & vbCrLf & "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            End If
        End If
        ' This is reached when the license file is absent or invalid. The hardware key is then
        ' asked for feature 10.
        If iOK = False Then
            Dim oLIb As New OKESafeLib.SafeLib(GetAppFolder() & "\Bin\")
            If oLIb.verifyLicensedFeature(iOKE_PROD_B_PANEL) = True Then
                iOK = True
            Else
                ' When the key is not connected, the license file is verified again and a "not
                ' found" message is shown on failure. Any other key failure shows the status
                ' report from GetReportStatus.
                If oLIb.IsKeyNotConnected() Then
                    Dim oLic As New JalsarioMain.JalsarioLic
                    Dim lLogIn As Long = 0
                    Dim lLogOutError As Long = 0
                    oLic.SilentMode = False
                    lLogIn = oLic.verifyOKELicense(GetAppFolder() & "\JalsarioEng.lic", "", lLogOutError)
                    If (lLogIn - lLogOutError) <> 90929500 Then
                        iOK = False
                    Else
                        iOK = True
                    End If
                    oLic = Nothing
                    If iOK = False Then
                        System.Windows.Forms.MessageBox.Show("License not found !" & vbCrLf & "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
                    End If
                Else
                    Dim aError As String = oLIb.GetReportStatus()
                    System.Windows.Forms.MessageBox.Show("Error reading the HWKey !" & vbCrLf & aError & vbCrLf & vbCrLf & "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
                    iOK = False
                End If
            End If
        End If
        If iOK = True Then
            Dim applic As Object = pDragDropHook.application
            Dim ICBaseApp As interop.ICApiIronCAD.IZBaseApp = Nothing
            ' The host is tried first as ZIronCADApp, then as ZInovateApp. Errors are swallowed,
            ' so ICBaseApp may still be Nothing when it is passed to the dialogs.
            Try
                ICBaseApp = applic.ZIronCADApp
            Catch ex As Exception
            End Try
            Try
                If ICBaseApp Is Nothing Then
                    ICBaseApp = applic.ZInovateApp
                End If
            Catch ex As Exception
            End Try
            m_objPage = pDragDropHook.page
            ' When several tree shapes are selected and the first is a compound shape, the work
            ' goes to dlgGenericBySelection. That dialog is shown modally and owned by the
            ' application window through its hwnd.
            If m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).Count > 1 Then
                Dim IMSKShape As Object
                If m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).item(1).instanceshape.type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
                    Dim frmMag As New dlgGenericBySelection
                    Dim WndMngr As Win32HWNDWrapper
                    Dim objapp As Object
                    Dim lhwnd As Integer
                    objapp = pDragDropHook.application
                    lhwnd = objapp.hwnd
                    WndMngr = New Win32HWNDWrapper(lhwnd)
                    frmMag.ICBaseApp = ICBaseApp
                    frmMag.OKEPanel = Me
                    frmMag.ICBaseApp = ICBaseApp
                    frmMag.ShowDialog(WndMngr)

                Else
                End If
            Else
                ' With exactly one selected compound shape, that shape is the source. Otherwise
                ' the part under the drop point is used, but only while m_objPartPanel is still
                ' Nothing.
                If m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).Count = 1 Then
                    If m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).item(1).instanceshape.type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
                        m_objPartPanel = m_objPage.SelectedItems(IronCADCOMInterop.EyeSelectedItemsTypes.triTreeShape).item(1).instanceshape
                    End If
                End If
                If m_objPartPanel Is Nothing Then
                    Try
                        m_objPartPanel = pDragDropHook.HitElement.Part(False)
                    Catch ex As Exception
                    End Try
                End If
                If Not m_objPartPanel Is Nothing Then
                    ' A shape that is already a panel ends the drop without opening a dialog.
                    If IsShapeAPanel(m_objPartPanel) = True Then Exit Sub
                    Try
                        ' This converts the shape to an IZ element and keeps both the element and
                        ' its body in fields, because later panel code reads them.
                        m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)
                        Dim tIPart As interop.ICApiIronCAD.IZPart                       'Dichiaro la variabile che conterrà il pannello
                        Dim tIBody As interop.ICApiIronCAD.IZBody
                        tIPart = m_cIZPanelElm
                        m_cIZBody = tIPart.GetBody(True)
                        Dim BoundBox = m_cIZBody.GetBoundingBox
                        Dim Profile1 As Double = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(0), BoundBox(1), BoundBox(5)) * 1000
                        Dim Profile2 As Double = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(0), BoundBox(4), BoundBox(2)) * 1000
                        Dim Profile3 As Double = GetPointDistance(BoundBox(0), BoundBox(1), BoundBox(2), BoundBox(3), BoundBox(1), BoundBox(2)) * 1000
                        Dim Base1 As New ICAOCommon.ICVector4d, Base2 As New ICAOCommon.ICVector4d, Base3 As New ICAOCommon.ICVector4d
                        Base1.SetPosition(0, 0, (BoundBox(5) - BoundBox(2)) / Profile1 / 1000)
                        Base2.SetPosition(0, (BoundBox(4) - BoundBox(1)) / Profile2 / 1000, 0)
                        Base3.SetPosition((BoundBox(3) - BoundBox(0)) / Profile3 / 1000, 0, 0)
                        ' This is the same sorting as GetDimensionalValues, including the strict
                        ' between-test and the fallback of H to L.
                        Dim tempMax As Double = Math.Max(Profile1, Profile2)
                        m_dblL = Math.Max(tempMax, Profile3)
                        Dim tempMIN As Double = Math.Min(Profile1, Profile2)
                        m_dblS = Math.Min(tempMIN, Profile3)
                        If Profile1 > m_dblS And Profile1 < m_dblL Then m_dblH = Profile1
                        If Profile2 > m_dblS And Profile2 < m_dblL Then m_dblH = Profile2
                        If Profile3 > m_dblS And Profile3 < m_dblL Then m_dblH = Profile3
                        If m_dblH = 0 Then m_dblH = m_dblL
                        ' It runs after the dimensions are set, so it can use m_dblL, m_dblS and
                        ' m_dblH.
                        GetPanelCoverBorderInfo(False)
                    Catch ex As Exception
                        ' Any failure in the conversion or measurement is shown to the user, and
                        ' the drop ends before the dialog opens.
                        System.Windows.Forms.MessageBox.Show(ex.Message, "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
                        Exit Sub
                    End Try
                    Dim frmMag As New dlgGeneric
                    Dim WndMngr As Win32HWNDWrapper
                    Dim objapp As Object
                    Dim lhwnd As Integer
                    objapp = pDragDropHook.application
                    lhwnd = objapp.hwnd
                    WndMngr = New Win32HWNDWrapper(lhwnd)
                    frmMag.ICBaseApp = ICBaseApp
                    ' OnEdit False opens dlgGeneric for a new panel rather than for editing.
                    frmMag.OnEdit = False
                    frmMag.OKEPanel = Me
                    frmMag.ShowDialog(WndMngr)
                    ' After the modal dialog closes, m_tDCustoms is reset to a single element for
                    ' the next drop.
                    ReDim m_tDCustoms(0)
                End If
            End If
        Else
        End If
    End Sub
End Class
