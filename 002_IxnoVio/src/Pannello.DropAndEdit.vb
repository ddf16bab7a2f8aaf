' Handles a panel part from a drag-and-drop or an edit request. The licence gate checks a licence
' file and then a hardware key, and only on success does CreatePanelOnHit build the part at the
' drop point and open the panel dialog non-modally with OnEdit False. EditPanel starts from a
' picked shape and finds the part and panel shape. It suppresses features, reads the dimensions,
' variables and attributes into the class fields, then opens the same dialog modally with OnEdit
' True. ResetConfiguration, RemoveHighlightPreview and TerminateClass clear what these paths leave
' behind. Suppression is undone only while m_bFeaturesSuppressed is set.
Imports ICAOCommon
Imports INFRAGISTICSLib
Imports ICQBFEATLIBLib
Imports IronCADCOMInterop
Imports interop.ICApiIronCAD
Imports System.Math
Imports EvteTo

Partial Public Class Pannello


    ''' <summary>
    ''' Licensing has two stages: the licence file beside the application, then the key library's
    ''' feature check with feature id 10. A panel is created only if one of them sets bLicensed.
    ''' </summary>
    Public Sub OnDragDropCreatePanel(ByVal pDragDropHook As Object)
        Dim bLicensed As Boolean
        Dim lUnregisteredFeatureId As Integer = 10
        Try
            If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") Then
                Dim m_cLic As JalsarioMain.JalsarioLic = New JalsarioMain.JalsarioLic()
                Dim lLicResult As Long
                Dim lLicCheck As Long
                m_cLic.SilentMode = False
                lLicResult = m_cLic.verifyObviVex(GetAppFolder() & "\JalsarioEng.lic", "", lLicCheck)
                ' The file is accepted only when the result minus the returned check value equals
                ' this fixed constant. Any other difference shows the invalid-licence message.
                If lLicResult - lLicCheck = 90929500 Then
                    bLicensed = True
                Else
                    bLicensed = False
                End If
                m_cLic = Nothing
                If bLicensed = False Then
                    System.Windows.Forms.MessageBox.Show("LicenseFile is not valid !" & vbCrLf + "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End If
            End If
            ' Reached both when no licence file exists and when the file check failed, so an
            ' invalid file still falls back to the key.
            If bLicensed = False Then
                Dim m_cLic As ZalteRix.SafeLib = New ZalteRix.SafeLib(GetAppFolder() & "\Bin\")

                If m_cLic.verifyLicensedFeature(lUnregisteredFeatureId) = True Then
                    bLicensed = True
                Else
                    'Verify from Eng file
                    If m_cLic.IsKeyNotConnected() Then
                        ' With no key connected, the same licence file is verified again as the
                        ' last fallback. If it fails, "License not found" is shown.
                        Dim m_cEngLic As JalsarioMain.JalsarioLic = New JalsarioMain.JalsarioLic()
                        Dim lEngLicResult As Long
                        Dim lEngLicCheck As Long
                        m_cEngLic.SilentMode = False
                        lEngLicResult = m_cEngLic.verifyObviVex(GetAppFolder() & "\JalsarioEng.lic", "", lEngLicCheck)
                        If lEngLicResult - lEngLicCheck = 90929500 Then
                            bLicensed = True
                        Else
                            bLicensed = False
                        End If
                        m_cEngLic = Nothing
                        If bLicensed = False Then
                            System.Windows.Forms.MessageBox.Show("License not found !" & vbCrLf + "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        End If
                    Else ' HWKey inserito ma errore

                        ' A key is connected but the feature check failed, so the key library's
                        ' status report is added to the error message.
                        Dim strErr As String = m_cLic.GetReportStatus()
                        System.Windows.Forms.MessageBox.Show("Error reading the HWKey !" & vbCrLf & strErr & vbCrLf + vbCrLf + "Please contact the Technical Support", "Jalsario", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        bLicensed = False
                    End If

                End If


            End If
        Catch ex As Exception
            ' bLicensed keeps whatever value it had when the exception was thrown. An exception
            ' before any successful check therefore blocks creation.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
        If bLicensed = True Then CreatePanelOnHit(pDragDropHook)
    End Sub

    ' After the licence check: the panel at the drop point (on a face or edge: aligned to it) and its dialog
    Friend Sub CreatePanelOnHit(ByVal pDragDropHook As Object)
            Dim objIronCADApp As Object = pDragDropHook.application

            Dim objIronCADBase As IZBaseApp = Nothing
            ' ZIronCADApp is tried first and ZInovateApp second, with each failure swallowed.
            ' objIronCADBase can therefore stay Nothing and is handed to the dialog as Nothing.
            Try
                objIronCADBase = objIronCADApp.ZIronCADApp
            Catch ex As Exception
            End Try
            Try
                If objIronCADBase Is Nothing Then
                    objIronCADBase = objIronCADApp.ZInovateApp
                End If
            Catch ex As Exception
            End Try

            m_objPage = pDragDropHook.Page()

            ' By default the new part goes under the page's top shape. If the first selected shape
            ' is a group, the part is placed inside that group instead.
            m_objShapeParent = pDragDropHook.Page.shape
            If pDragDropHook.Page.SelectedItems(EyeSelectedItemsTypes.triShape).Count > 0 Then
                If pDragDropHook.Page.SelectedItems(EyeSelectedItemsTypes.triShape).Item(1).Type = EyeShapeTypes.triGroupShape Then
                    m_objShapeParent = pDragDropHook.Page.SelectedItems(EyeSelectedItemsTypes.triShape).Item(1)
                End If
            End If
            Dim cPtPosition As New ICVector4d
            Dim cVctDirection As New ICVector4d

            Dim dblAngle As Double
            ' On an edge or face hit, the right mouse button selects SetFrontPositionOnFace and
            ' otherwise setPositionOnShape. Both fill the position, axis and angle by reference.
            ' Any other hit uses the first hit point with a zero axis and a zero angle.
            If pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeEdge Or pDragDropHook.HitElementType = IronCADCOMInterop.EyeHitElementTypes.triElementHitTypeFace Then
                If pDragDropHook.RightButtonDown Then
                    SetFrontPositionOnFace(pDragDropHook, cPtPosition, cVctDirection, dblAngle)
                Else
                    setPositionOnShape(pDragDropHook, cPtPosition, cVctDirection, dblAngle)
                End If
            Else
                cPtPosition.SetPosition(pDragDropHook.HitPointX(1), pDragDropHook.HitPointy(1), pDragDropHook.HitPointz(1))
                cVctDirection.SetPosition(0, 0, 0)
                dblAngle = 0
            End If

            ' Dimensions come from the saved JalsarioEng-Panel settings, defaulting to 100, 200
            ' and 10. Val gives 0 for non-numeric text. Only a zero thickness is forced back to
            ' 10; H and L are not checked.
            m_dblH = Val(GetSetting("JalsarioEng-Panel", "Panel", "H", 100))
            m_dblL = Val(GetSetting("JalsarioEng-Panel", "Panel", "L", 200))
            m_dblS = Val(GetSetting("JalsarioEng-Panel", "Panel", "S", 10))
            If m_dblS = 0 Then m_dblS = 10

            'If drag and drop from file explorer IronCADApp is Nothing

            Dim objPanelPart As Object = CreatePanelPart(m_objShapeParent, True, True, True)
            ' Position and rotation are applied and the page is refreshed before the part is named
            ' and the dialog is opened.
            SetShapePosition(objPanelPart, cPtPosition.X, cPtPosition.Y, cPtPosition.Z)
            SetShapeRotation(objPanelPart, cVctDirection.X, cVctDirection.Y, cVctDirection.Z, dblAngle)
            objPanelPart.page.update()
            ' A trailing backslash is added so that a folder such as "Cab" becomes
            ' "Cab\DefaultNames.dat" rather than "CabDefaultNames.dat".
            Dim sFolder As String = GetCabinetFolder()
            If Not sFolder.EndsWith("\") Then
                sFolder = sFolder & "\"
            End If
            Dim sFilePath As String = sFolder & "DefaultNames.dat"
            Dim sPartName As String = ""
            If System.IO.File.Exists(sFilePath) Then
                sPartName = DataUtils.GetPanelName(sFilePath, eTypePart.Panel)
            End If
            ' An empty or unavailable name keeps the part's default name. A found name is written
            ' both to the returned part and to m_objPartPanel.
            If sPartName <> "" Then
                objPanelPart.name = sPartName
                m_objPartPanel.name = sPartName
            End If

            ' The dialog is owned by the application's main window through its hwnd. It receives
            ' this instance so it can work on the panel. Show is non-modal, so this sub returns
            ' while the dialog is still open.
            Dim dlgPanel As New dlgPanel
            Dim objShape As Object = pDragDropHook.application
            Dim hwnd As Integer = objShape.hwnd
            Dim AppWinWrapper As New Win32HWNDWrapper(CType(hwnd, IntPtr))
            dlgPanel.ICBaseApp = objIronCADBase
            dlgPanel.OnEdit = False
            dlgPanel.GARDENIAPanel = Me
            dlgPanel.Show(AppWinWrapper)
    End Sub

    ''' <summary>
    ''' Resets the stored configuration on two places: numeric variable 16 of the part's first
    ''' variable component, and the IDConfiguration attribute in the "GARDENIAPanello" set. It does
    ''' nothing without a part. A missing attribute set or any error is ignored.
    ''' </summary>
    Public Sub ResetConfiguration()
        If m_objPartPanel Is Nothing Then Exit Sub
        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim objVariable As Object = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
            objVariable.Variable(EyeVariableComponentVariables.triNumber, 16).Value = 0
        End If
        Try
            Dim cIZAttrMgr As interop.ICApiIronCAD.IZAttributeMgr
            Dim cAttributeSet As interop.ICApiIronCAD.IZAttributeSet = Nothing
            If m_cIZPanelElm IsNot Nothing Then
                cIZAttrMgr = m_cIZPanelElm.AttributeMgr

                Try
                    cAttributeSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                Catch ex As Exception
                End Try

                If cAttributeSet IsNot Nothing Then
                    SetAttrib(cAttributeSet, "IDConfiguration", 0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' m_cCovers must already hold at least two elements. Custom data and borders are shrunk to a
    ''' single empty slot. The temporary assembly is deleted only when bOnEdit is True.
    ''' </summary>
    Public Sub TerminateClass(Optional ByVal bOnEdit As Boolean = False)
        Dim cSceneUtils As New ICAOCommon.SceneUtils
        ReDim m_tDCustoms(0)
        m_cCovers(0) = Nothing
        m_cCovers(1) = Nothing
        If m_cBorders IsNot Nothing Then
            For ii As Integer = 0 To m_cBorders.Length - 1
                m_cBorders(ii) = Nothing
            Next
            ReDim m_cBorders(0)
        End If

        If bOnEdit Then
            Try
                If m_objTmpAssembly IsNot Nothing Then
                    cSceneUtils.DeleteShape(m_objTmpAssembly)
                    m_objTmpAssembly = Nothing
                End If
            Catch ex As Exception
            End Try
        End If
        If m_bFeaturesSuppressed Then
            Try
                SetFeaturesSuppressedState(False)
            Catch ex As Exception

            End Try
        End If
        ' The flag is cleared even when unsuppressing threw, so a later call will not retry it.
        m_bFeaturesSuppressed = False
        cSceneUtils = Nothing
    End Sub

    ''' <summary>
    ''' m_cIZPanelElm must be set. The loop walks the panel's sibling shapes from last to first so
    ''' that a removal never shifts an index still to be visited. With 3 children the order is 3, 2,
    ''' 1, and removing child 3 leaves 1 and 2 in place.
    ''' </summary>
    Public Sub RemoveHighlightPreview(ByVal bUnsuppress As Boolean)
        Dim cElementParent As IZElement = m_cIZPanelElm.GetParent

        Dim objParentTShape As Object = XformIZElementToTShape(m_objPage, cElementParent)
        Dim iNum As Integer = objParentTShape.childshapes.count
        For ii As Integer = iNum To 1 Step -1
            Dim objSubChildTShape As Object = objParentTShape.childshapes.item(ii)
            If objSubChildTShape.instanceshape.type = EyeShapeTypes.triGroupShape Then

                If objSubChildTShape.instanceshape.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
                    Dim objVariable As Object = objSubChildTShape.instanceshape.Components(EyeShapeComponentTypes.triVariable).item(1)
                    ' A group is a preview only when its first variable component has
                    ' "JalsarioEng" as name variable 0 and "TEMP_PANEL_PREVIEW" as name variable
                    ' 1. VB's And evaluates both reads.
                    If objVariable.Variable(EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng" And objVariable.Variable(EyeVariableComponentVariables.triName, 1).Value = "TEMP_PANEL_PREVIEW" Then
                        Dim cElmpodello As IZElement = XFormTShapeToIZElement(objSubChildTShape)
                        Try
                            cElmpodello.RemoveEx(False)
                        Catch ex As Exception
                        End Try

                    End If
                End If
            End If
        Next
        ' Features are unsuppressed only on request. Otherwise they stay suppressed and the flag
        ' stays set.
        If bUnsuppress Then
            If m_bFeaturesSuppressed Then
                Try
                    SetFeaturesSuppressedState(False)
                Catch ex As Exception

                End Try
            End If
            m_bFeaturesSuppressed = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the BOM information is read and the dialog closes with OK; every
    ''' other path returns the default False. Features are suppressed here and stay suppressed after
    ''' return until TerminateClass or RemoveHighlightPreview(True) restores them.
    ''' </summary>
    Public Function EditPanel(ByVal objShape As Object) As Boolean
        'Facciamo comparire la forma per eventeulle modifica
        Dim cSceneUtils As New ICAOCommon.SceneUtils
        ' A compound shape is taken as the part itself. Any other shape is treated as a child, and
        ' its parent becomes the part.
        If objShape.Type = EyeShapeTypes.triCompoundShape Then
            m_objPartPanel = objShape
            m_objShapePanel = GetIShapePanelFromPart(objShape)
        Else
            m_objPartPanel = cSceneUtils.GetShapeParent(objShape)
            m_objShapePanel = GetIShapePanelFromPart(m_objPartPanel)
        End If

        ' m_cIZPanelElm must be set before GetPanelAttributes and the dialog, which both use it.
        m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)

        ' ****** START FIX BUG 206 *******
        SetFeaturesSuppressedState(True)
        ' ****** END FIX BUG 206 *******

        If GetBOMInformation() Then
            populateCovers()

            populateBorders()


            'This value will be affected by m_bPanelBySection since it could be that the
            'width dimension coincide with length of panel by section
            Dim objSizebox As Object = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
            ' When all three size-box handles are hidden, the dimensions are read from the size
            ' box. A panel by section swaps L and S in that read. Otherwise the dimensions come
            ' from the panel parameters.
            If objSizebox.Variable(EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1 And objSizebox.Variable(EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1 And objSizebox.Variable(EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 Then
                If m_bPanelBySection = False Then
                    GetSizeboxDimension(m_objShapePanel, m_dblL, m_dblH, m_dblS)
                Else
                    GetSizeboxDimension(m_objShapePanel, m_dblS, m_dblH, m_dblL)
                End If
            Else
                m_dblH = GetPanelParam_H()
                m_dblL = GetPanelParam_L()
                m_dblS = GetPanelParam_S()

            End If


            'Read the variable data
            GetPanelData()

            'Read the attribute data
            GetPanelAttributes(m_cIZPanelElm)

            If m_bCurvedPanel Then
                'Siamo in edit di un pannello ricurvo. Occorre calcolare il valore dell'altezza della corda (m_dHCord) 
                'otturando l'arco di cerchio da cui si è ricavato il profilo del pannello
                m_dHCord = GenShapes.getHCordOfArc(m_objShapePanel)
                ' The sign of the chord height gives the arc direction. For example, -15 is stored
                ' as 15 with direction 0 (clockwise), while 15 stays 15 with direction 1. L and S
                ' are then recomputed from that chord height for the dialog.
                If m_dHCord < 0 Then
                    m_dHCord = Math.Abs(m_dHCord)  'Verso ORARIO
                    m_iArcDirection = 0
                Else
                    m_iArcDirection = 1  'Verso ANTIORARIO
                End If
                'Siamo in edit di un pannello ricurvo. Occorre modificare i valori dell'altezza (m_dblL) e dello spessore (m_dblS) 
                'in modo tale da poter mostrare questi valori nel dialogo
                'e calcolati a partire dai valori della corda e dell'altezza.
                CalcValuesForCurvedPanelUsingCordHeight(m_dHCord)
            End If


            Dim AppWinWrapper As Win32HWNDWrapper
            Dim dlgPanel As New dlgPanel
            Dim objShape_ As Object = m_objPartPanel.application
            Dim hwnd As Integer = objShape_.hwnd
            AppWinWrapper = New Win32HWNDWrapper(CType(hwnd, IntPtr))
            dlgPanel.ICBaseApp = m_cIZPanelElm.Application
            dlgPanel.OnEdit = True
            dlgPanel.GARDENIAPanel = Me
            dlgPanel.OnEditByCabinet = False
            ' The dialog is modal here, unlike on creation, so EditPanel reports the user's
            ' choice. It becomes True only on OK.
            If dlgPanel.ShowDialog(AppWinWrapper) = System.Windows.Forms.DialogResult.OK Then
                EditPanel = True
            Else
            End If
        Else
        End If

    End Function

End Class
