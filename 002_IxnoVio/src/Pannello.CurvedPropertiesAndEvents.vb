' Manages the geometry of a curved (arc) panel and exposes the panel's chamfer and
' custom-dimension data. It also holds the entry points the CAD host calls: double-click editing,
' shape update, and opening the materials dialog. Setting CordHeight runs
' CalcValuesForCurvedPanelUsingCordHeight to recompute radius, half-angle and arc length into
' shared fields, then reshapes the profile. AngleLat and ArcDirection reuse those cached values to
' rebuild the side lines and arc length. DblClick fills m_dblH, m_dblS, m_dHCord, m_iArcDirection
' and the derived geometry before its dialog shows, and the property setters depend on those
' fields. Editing and drag-drop material opening are gated by a license check before any dialog is
' parented to the host window.
Imports System.Runtime.InteropServices
Imports JalsarioMain
Imports interop.ICApiIronCAD
Imports ICAOCommon
Imports ZalteRix
Imports System.Security.Permissions
Imports Infragistics.Win.UltraWinTree

Partial Public Class Pannello

    'Parametri panel

    'Arc Panel
    Public Property CordHeight() As Double
        Get
            Return m_dHCord
        End Get
        Set(ByVal dValue As Double)
            ' Zero or negative heights are ignored, and so is a failed recalculation. In both
            ' cases the stored chord height and the shape stay unchanged. The curves receive the
            ' chord height as a fraction of the panel height H.
            If dValue > 0 Then
                If CalcValuesForCurvedPanelUsingCordHeight(dValue) Then
                    GenShapes.updateCurvesofCurvedProfile(m_objShapePanel, (dValue / m_dblH))
                    m_objShapePanel.page.update()

                    m_dHCord = dValue
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Derives the arc through the two panel ends from the chord height h and the panel height H.
    ''' The half-angle is 2·atan(h/(H/2)), and the radius is (H/2)/cos(π/2 − half-angle). Arc length
    ''' is radius·half-angle·2, because the degree conversion factors cancel. Any exception returns
    ''' False so the caller skips the shape update.
    ''' </summary>
    Private Function CalcValuesForCurvedPanelUsingCordHeight(ByVal dChordHeight As Double) As Boolean
        Try
            Dim Rapp As Double = (dChordHeight / (m_dblH / 2))
            ' Example: H=100 and h=10 give Rapp=0.2 and atan≈0.1974, so b≈1.1760 and cos b≈0.3846.
            ' The radius is then ≈130, which matches (c²/4+h²)/(2h) for chord c=100. The
            ' half-angle is ≈0.3948 and the arc length ≈102.6. A smaller h pushes b toward π/2 and
            ' the radius toward infinity.
            Dim b As Object = (Math.PI / 2) - (Math.Atan(Rapp)) - (Math.Atan(Rapp))

            m_dRadius = m_dblH / 2 / Math.Cos(b)
            m_dAngle = (Math.PI / 2) - b
            ' With any non-zero AngleLat the length is measured on the radius offset by the
            ' thickness S, so on the outer face.
            If m_iAngleLat = 0 Then
                m_dArcLen = (Math.PI / 180) * m_dRadius * m_dAngle * 2 * 180 / Math.PI
            Else
                m_dArcLen = (Math.PI / 180) * (m_dRadius + m_dblS) * m_dAngle * 2 * 180 / Math.PI
            End If
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property ArcLenght() As Double
        Get
            Return m_dArcLen
        End Get
    End Property

    Public Property AngleLat() As Integer
        Get
            Return m_iAngleLat
        End Get
        Set(ByVal value As Integer)
            ' The value is stored even for a flat panel, and the shape is reshaped only when
            ' m_bCurvedPanel is set.
            m_iAngleLat = value
            If m_bCurvedPanel Then
                Dim iDirection As Integer = 1
                ' A positive ArcDirection maps to a sign of −1 for the side lines, and 0 or a
                ' negative value maps to +1.
                If m_iArcDirection > 0 Then iDirection = -1

                ' Only −1 tilts the side lines by the signed half-angle and measures the arc on
                ' radius plus thickness. Every other value keeps the lines untilted and uses the
                ' bare radius.
                If m_iAngleLat = -1 Then
                    GenShapes.updateLinesofCurvedProfile(m_objShapePanel, m_dblH, m_dblS, m_dAngle * iDirection, iDirection)
                    m_dArcLen = (Math.PI / 180) * (m_dRadius + m_dblS) * m_dAngle * 2 * 180 / Math.PI
                Else
                    GenShapes.updateLinesofCurvedProfile(m_objShapePanel, m_dblH, m_dblS, 0, iDirection)
                    m_dArcLen = (Math.PI / 180) * m_dRadius * m_dAngle * 2 * 180 / Math.PI
                End If
            End If
        End Set
    End Property

    Public Property ArcDirection() As Integer
        Get
            Return m_iArcDirection
        End Get
        Set(ByVal value As Integer)
            ' Geometry is rebuilt only on an actual change, so setting the same value twice cannot
            ' flip the curves back. The sign comes from the incoming value because the field is
            ' assigned only afterwards.
            If value <> m_iArcDirection Then
                Dim iDirection As Integer
                iDirection = 1
                If value > 0 Then
                    iDirection = -1
                End If
                ' Called with −1 on every change, whichever direction is being set. The side lines
                ' are then rebuilt with the new sign, following the same AngleLat rule as the
                ' AngleLat setter.
                GenShapes.updateDirectionOfCurves(m_objShapePanel, -1)
                If m_iAngleLat = -1 Then
                    GenShapes.updateLinesofCurvedProfile(m_objShapePanel, m_dblH, m_dblS, m_dAngle * iDirection, iDirection)
                    m_dArcLen = (Math.PI / 180) * (m_dRadius + m_dblS) * m_dAngle * 2 * 180 / Math.PI
                Else
                    GenShapes.updateLinesofCurvedProfile(m_objShapePanel, m_dblH, m_dblS, 0, iDirection)
                    m_dArcLen = (Math.PI / 180) * m_dRadius * m_dAngle * 2 * 180 / Math.PI
                End If
            End If
            m_iArcDirection = value

        End Set
    End Property

    'CUSTOM DIMENSION
    Public Property CustomData() As tCustomData()

        Get
            ' Returns the stored array itself, so callers and this instance work on the same
            ' elements.
            Return m_tDCustoms
        End Get

        Set(ByVal Value() As tCustomData)
            m_tDCustoms = Value
        End Set
    End Property

    'Bevels/Chamfers
    Public ReadOnly Property TopChamfer() As Integer
        Get
            ' The chamfer properties expose the stored taper fields unchanged and offer no setter.
            Return m_iTopTaper
        End Get
    End Property

    Public ReadOnly Property BottomChamfer() As Integer
        Get
            Return m_iBottomTaper
        End Get
    End Property

    Public ReadOnly Property RightChamfer() As Integer
        Get
            Return m_iRightTaper
        End Get
    End Property

    Public ReadOnly Property LeftChamfer() As Integer
        Get
            Return m_iLeftTaper
        End Get
    End Property

    Public Sub DblClick(ByVal objShape As Object, ByVal x As Long, ByVal Y As Long)
        Dim authorize As Boolean

        ' Editing needs a license file in the application folder. It is accepted only when the
        ' returned installation key minus the verification result equals a fixed constant.
        ' authorize starts False, so a missing or rejected license shows a message and skips
        ' everything below.
        If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") = True Then
            Dim JalsarioLic As New JalsarioMain.JalsarioLic
            Dim InstallationKey As Long = 0
            Dim verificationresult As Long = 0

            JalsarioLic.SilentMode = False
            InstallationKey = JalsarioLic.verifyOKELicense(GetAppFolder() & "\JalsarioEng.lic", "", verificationresult)
            If InstallationKey - verificationresult = 90929500 Then
                'valid year
                authorize = True
            Else
                authorize = False
            End If
            JalsarioLic = Nothing
            If authorize = False Then
                MessageBox.Show("LicenseFile is not valid !" & vbCrLf & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("License not found !" & vbCrLf & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        If authorize = True Then


            Try
                Dim oSU As New SceneUtils

                ' A compound shape is the part itself. Any other shape is resolved to its parent
                ' part, and the panel shape is then taken from that part in both cases.
                If objShape.Type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
                    'Is a part
                    m_objPartPanel = objShape
                    m_objShapePanel = GetIShapePanelFromPart(objShape)
                Else
                    'Is a shape
                    m_objPartPanel = oSU.GetShapeParent(objShape)
                    m_objShapePanel = GetIShapePanelFromPart(m_objPartPanel)
                End If

                'Ricavo l'IZElement
                m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)

                'Sopprimo le features permettendo cosi al COM di editare in maniera ottimale il pannello
                SetFeaturesSuppressedState(True)
                ' The flag records that features were suppressed.
                m_bFeaturesSuppressed = True

                ' Data population, dimension reading and the dialog all run only when
                ' GetBOMInformation returns True. Otherwise the method ends silently.
                If GetBOMInformation() Then
                    'Popolamento dati
                    populateCovers()
                    populateBorders()


                    'Lettura dimensioni
                    Try
                        With m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)
                            ' When the height, length and width handles are all hidden, sizes come
                            ' from the size box. A panel by section reads the box with L and S
                            ' swapped. Otherwise sizes come from the panel parameters.
                            If .Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1 And .Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1 And .Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 Then
                                If Not m_bPanelBySection Then
                                    GetSizeboxDimension(m_objShapePanel, m_dblL, m_dblH, m_dblS)
                                Else
                                    GetSizeboxDimension(m_objShapePanel, m_dblS, m_dblH, m_dblL)
                                End If
                            Else
                                m_dblH = GetPanelParam_H()
                                m_dblL = GetPanelParam_L()
                                m_dblS = GetPanelParam_S()
                            End If
                        End With
                    Catch Ex As Exception
                        ' Leaves without showing the dialog.
                        MessageBox.Show("Impossible to get the SizeBox Component" & vbCrLf & "The Panel is corrupted", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    GetPanelAttributes(m_cIZPanelElm)      'Lettura attributi

                    If m_bCurvedPanel Then
                        ' The chord height's sign carries the arc direction: negative sets 0 and
                        ' zero or positive sets 1. The absolute value is stored, and the radius,
                        ' angle and arc length are recomputed so the dialog reads consistent
                        ' values.
                        m_dHCord = GenShapes.getHCordOfArc(m_objShapePanel)

                        If m_dHCord < 0 Then
                            m_dHCord = Math.Abs(m_dHCord)
                            m_iArcDirection = 0
                        Else
                            m_iArcDirection = 1
                        End If
                        CalcValuesForCurvedPanelUsingCordHeight(m_dHCord)
                    End If

                    'Mostro la form
                    Dim objOKEPanel As New dlgPanel
                    Dim oApp = m_objPartPanel.application
                    Dim hwnd As Integer = oApp.hwnd

                    ' The dialog is shown modeless and owned by the host's main window through its
                    ' handle. It receives Me so that its edits go through this instance's
                    ' properties.
                    Dim mainWindow As New Win32HWNDWrapper(hwnd)
                    objOKEPanel.ICBaseApp = m_cIZPanelElm.Application
                    objOKEPanel.OnEdit = True
                    objOKEPanel.OKEPanel = Me
                    objOKEPanel.Show(mainWindow)
                End If
            Catch Ex As Exception
                MessageBox.Show(Ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Scans the 1-based profile components and returns True at the first profile that holds any
    ''' parameter component. It returns False when there are no profiles or none holds parameters.
    ''' </summary>
    Private Function AreThereParametersInsideSection(ByVal objIntlShape As Object) As Boolean

        AreThereParametersInsideSection = False
        If objIntlShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triProfile).Count > 0 Then
            Dim lCounter As Integer
            For lCounter = 1 To objIntlShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triProfile).Count
                'check if the profile has parameters objects
                Dim objComponent As Object = objIntlShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triProfile).Item(lCounter)
                Dim objComponentProfile As Object = objComponent.Profile
                If objComponentProfile.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then
                    AreThereParametersInsideSection = True
                    Exit For
                End If
            Next
        End If
    End Function

    Public Sub Update(ByVal objShape As Object)
        Dim ic As IZBaseApp = Nothing
        ' Prefers the IronCAD application interface and falls back to the Inovate one. Failures
        ' are swallowed, so ic stays Nothing if neither exists.
        Try
            ic = objShape.application.ZIronCADApp
        Catch ex As Exception
        End Try

        Try
            If ic Is Nothing Then
                ic = objShape.application.ZInovateApp
            End If
        Catch ex As Exception
        End Try

        Try
            If Not ic Is Nothing Then
                ' While an attribute set with this name exists, the shape is only updated and the
                ' panel data refresh is skipped.
                Dim sName As String = "DRILL_IS_ACTIVE"
                Dim oAtSet As IZAttributeSet
                oAtSet = ic.AttributeMgr.GetAttributeSet(sName)
                If Not oAtSet Is Nothing Then
                    objShape.update(True)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
        End Try

        ' For shape type 0, an update happens only on API version 19 or later, and holding Shift
        ' suppresses it.
        If objShape.Type = 0 Then
            If Val(GetAPIVersion(objShape.application)) >= 19 Then
                If Not My.Computer.Keyboard.ShiftKeyDown Then
                    objShape.update(True)
                End If
            End If
        Else

            Try
                ' Holding Alt leaves without any update at all.
                If My.Computer.Keyboard.AltKeyDown Then Exit Sub
            Catch ex As Exception

            End Try

            If objShape.Type = IronCADCOMInterop.EyeShapeTypes.triCompoundShape Then
                'Is a part
                m_objPartPanel = objShape
                m_objShapePanel = GetIShapePanelFromPart(objShape)

                'Aggiorno la property Panel relativa all'aggiornamento dell'IZElement
                GetPanelData()

                If Not m_bPanelBySection Then
                    GetSizeboxDimension(m_objShapePanel, m_dblL, m_dblH, m_dblS)
                Else
                    GetSizeboxDimension(m_objShapePanel, m_dblS, m_dblH, m_dblL)
                End If

                'Aggiorno le Panel Parameter presenti nello Shape (objShapePanel)
                updatePanelParams()

                Try
                    'Ricavo l'IZElement
                    m_cIZPanelElm = XformShapeToIZElement(m_objPartPanel)

                    'Applico le misure custom
                    SetCustomDimensions()
                Catch ex As Exception
                End Try

            End If

            ' Reached for every non-zero shape type that was not aborted with Alt, whether or not
            ' it was a part.
            objShape.update(True)
        End If
    End Sub

    Public Sub OnDragDropOpenMaterialDefinition(ByVal pDragDropHook As Object)

        m_objPage = pDragDropHook.Page

        Dim bIsdraft As Boolean = IsRunningOnICDraft(pDragDropHook.Application)

        ' The feature number checked on the hardware key depends on whether the host is the draft
        ' application.
        Dim nKeyPoints As Integer = 10

        If bIsdraft Then nKeyPoints = 110

        Dim authorize As Boolean

        ' Unlike DblClick, a missing license file shows no message here and falls through to the
        ' hardware key check.
        If My.Computer.FileSystem.FileExists(GetAppFolder() & "\JalsarioEng.lic") = True Then
            Dim JalsarioLic As New JalsarioMain.JalsarioLic
            Dim InstallationKey As Long = 0
            Dim verificationresult As Long = 0

            JalsarioLic.SilentMode = False
            InstallationKey = JalsarioLic.verifyOKELicense(GetAppFolder() & "\JalsarioEng.lic", "", verificationresult)
            If InstallationKey - verificationresult = 90929500 Then
                'valid year
                authorize = True
            Else
                authorize = False
            End If
            JalsarioLic = Nothing
            If authorize = False Then
                MessageBox.Show("LicenseFile is not valid !" & vbCrLf & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        'check HWKey
        If Not authorize Then
            ' The hardware key authorizes when the feature is licensed. If the key reports not
            ' connected, the license file is checked again. Any other key failure shows the key's
            ' status report.
            Dim HWKey As New ZalteRix.SafeLib(GetAppFolder() & "\Bin\")
            'check if the key point is licensed
            If HWKey.verifyLicensedFeature(nKeyPoints) Then
                'key ok
                authorize = True
            Else
                If HWKey.IsKeyNotConnected Then
                    Dim JalsarioLic As New JalsarioMain.JalsarioLic
                    Dim InstallationKey As Long = 0
                    Dim verificationresult As Long = 0

                    JalsarioLic.SilentMode = False
                    InstallationKey = JalsarioLic.verifyOKELicense(GetAppFolder() & "\JalsarioEng.lic", "", verificationresult)
                    If InstallationKey - verificationresult = 90929500 Then
                        'valid year
                        authorize = True
                    Else
                        authorize = False
                    End If
                    JalsarioLic = Nothing
                    If authorize = False Then
                        MessageBox.Show("License not found !" & vbCrLf & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    Dim err As String = HWKey.GetReportStatus
                    MessageBox.Show("Error reading the HWKey !" & vbCrLf & err & vbCrLf & vbCrLf & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    authorize = False
                End If
            End If
        End If


        ' The materials dialog opens only after one of the license paths authorizes.
        If authorize Then
            Dim objOKEPanel As New dlgMaterials
            Dim oApp = pDragDropHook.application

            Dim iHwnd As Integer

            Dim mainIClass As Win32HWNDWrapper

            'Retrieve the application pointer
            Dim objInovateApp As IZBaseApp = Nothing
            ' Same lookup as in Update: the IronCAD interface first, then the Inovate one, with
            ' errors swallowed.
            Try
                objInovateApp = oApp.ZIronCADApp
            Catch ex As Exception
            End Try

            Try
                If objInovateApp Is Nothing Then
                    objInovateApp = oApp.ZInovateApp
                End If
            Catch ex As Exception
            End Try

            iHwnd = oApp.hwnd
            mainIClass = New Win32HWNDWrapper(iHwnd)

            objOKEPanel.OKEPanel = Me
            objOKEPanel.ICBaseApp = objInovateApp
            objOKEPanel.Show(mainIClass)
        End If
    End Sub

    ''' <summary>
    ''' Opens the materials dialog with no license check. It is shown only when an application
    ''' interface resolves, while the page is stored either way.
    ''' </summary>
    Public Sub OpenMaterialDefinition(ByVal objPage As Object)

        Dim oApp = objPage.application
        Dim objInovateApp As IZBaseApp = Nothing

        Try
            objInovateApp = oApp.ZIronCADApp
        Catch ex As Exception
        End Try

        If objInovateApp Is Nothing Then
            Try
                objInovateApp = oApp.ZInovateApp
            Catch ex As Exception
            End Try
        End If

        m_objPage = objPage
        If Not objInovateApp Is Nothing Then
            Dim hwnd As Integer = oApp.hwnd
            Dim mainIClass As New Win32HWNDWrapper(hwnd)

            Dim objOKEPanel As New dlgMaterials
            objOKEPanel.OKEPanel = Me
            objOKEPanel.ICBaseApp = objInovateApp
            objOKEPanel.Show(mainIClass)
        End If
    End Sub
End Class
