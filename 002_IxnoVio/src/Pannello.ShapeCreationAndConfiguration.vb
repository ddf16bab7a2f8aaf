' Builds CAD panel parts and their shapes from the dimensions kept in the shared fields m_dblL,
' m_dblH and m_dblS, so those fields and the door and section flags must be set before any shape
' method runs. CreateNewPanelDoorPart fills those fields for a door panel and builds the part,
' while CreatePanelIShape picks a flat or door shape generator from the door flag. The angular and
' L creators share one sequence: tag a variable component, lock the rotation, add H, L and S
' length parameters and bind the sizebox height to S. ApplyConfiguration prepares lazily built
' tables before loading a saved configuration into this instance.
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public Class Pannello

#Region " Declarations "
    '===================================================================
    ' Internal variables
    '-------------------------------------------------------------------
    'General variables

    'Panel Behabour

#End Region


    ''' <summary>
    ''' Marks the panel as a door part, which makes CreatePanelIShape use the door shape generator,
    ''' and as section-based only when bUserSection is True.
    ''' </summary>
    Public Function CreateNewPanelDoorPart(ByVal objParent As Object, ByVal dL As Double, ByVal dH As Double, ByVal dS As Double, ByVal bEnableHandles As Boolean, ByVal lIDConfig As Long, _
                            Optional ByVal bUserSection As Boolean = False) As Object
        m_bCodeAuto = True
        m_bDescrAuto = True
        m_dblL = dL
        m_dblH = dH
        m_dblS = dS
        m_bPanelBySection = bUserSection
        m_bPanelAssDoor = True

        Dim objRESULT As Object = Nothing

        'Look for saved Configuration
        If DataUtils.ApplyConfiguration(lIDConfig, Me) Then
        End If

        ' The saved configuration loaded just above receives this instance, so it may overwrite
        ' the dimensions and flags set at the top before the part is built; its result is ignored.
        Dim objPart As Object
        objPart = Me.CreatePanelPart(objParent, bEnableHandles, True, True)

        AddEDOToElm()


        ' The value returned is the shared field m_objPartPanel, not the local objPart.
        objRESULT = m_objPartPanel

        Return objRESULT
    End Function

    ''' <summary>
    ''' The generator choice follows m_bPanelAssDoor. With the door flag False and bUserSection
    ''' True, the section-aware flat generator gets the stored H, L and S. With the door flag True,
    ''' bUserSection is stored but not passed to the door generator.
    ''' </summary>
    Public Function CreatePanelIShape(ByVal objPart As Object, bEnableHandles As Boolean, ByVal bUserSection As Boolean) As Object

        m_bPanelBySection = bUserSection
        If Not m_bPanelAssDoor Then
            m_objShapePanel = GenShapes.CreateShapePanel(objPart, m_dblH, m_dblL, m_dblS, m_bPanelBySection)
        Else
            m_objShapePanel = GenShapes.CreateShapeDoorPanel(objPart, m_dblH, m_dblL, m_dblS)
        End If


        ' The name and the panel properties are set before objPart.Update so the update includes
        ' them.
        m_objShapePanel.Name = My.Resources.SN_PANELNAME
        SetPanelIShapeProperty()

        objPart.Update()

        ' Sizebox handles are enabled only on request, and they follow the section flag just
        ' stored.
        If bEnableHandles Then
            Utils.EnableSizeboxHandles(m_objShapePanel, m_bPanelBySection)
        End If

        Return m_objShapePanel
    End Function

    ''' <summary>
    ''' Angular panels are always treated as section-based, whatever the flag held before.
    ''' </summary>
    Public Function CreateAngularPanelIShape(ByVal objPart As Object, ByVal iType As Integer, ByVal bReversed As Boolean) As Object
        Dim objRESULT As Object = Nothing

        m_bPanelBySection = True

        m_objShapePanel = GenShapes.CreateAngularShapePanel(objPart, iType, m_dblH, m_dblL, m_dblS, bReversed)
        m_objShapePanel.Name = My.Resources.SN_PANELNAME

        'custom variables to enable Part Variable recursion
        Dim obj3DGVariable
        ' Reuses the first variable component when one exists, otherwise adds one, then writes
        ' three fixed name strings at indices 0 to 2; only the third differs from the L panel's.
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            obj3DGVariable = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        Else
            obj3DGVariable = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        End If
        obj3DGVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        obj3DGVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PROPanelXT"
        obj3DGVariable.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 2).Value = "AngularPanel"

        ' Set Position
        Dim objShapePosition As Object

        objShapePosition = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPosition).Item(1)

        ' Locking all four rotation variables keeps the generated orientation from being changed
        ' through the position component.
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotAngle).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotX).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotY).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotZ).Lock = True

        ' Parameters
        Dim objParameter As Object = Nothing

        ' Reuses the first parameters component or adds one, so H, L and S are written to a single
        ' component.
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count = 0 Then
            objParameter = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Add
        Else
            objParameter = (m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1))
        End If


        If Not (objParameter Is Nothing) Then

            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "H", m_dblH)
            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "L", m_dblL)
            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "S", m_dblS)

        End If


        ' Size Box

        Dim objDoorFrameSizebox As Object
        objDoorFrameSizebox = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)

        ' The height is unlocked before its expression is set, which ties it to parameter S; with
        ' S = 18 the sizebox height evaluates to 18.
        objDoorFrameSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Lock = False
        objDoorFrameSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Expression = "S"


        ' Behaviour is applied to the shared part field m_objPartPanel, not to the objPart
        ' argument, before that argument is updated.
        SetShapeBehavior(m_objPartPanel, CLASS_ID, True)
        objPart.Update()

        Return m_objShapePanel
    End Function

    ''' <summary>
    ''' Same sequence as the angular version, differing only in the L shape generator and the third
    ''' tag string.
    ''' </summary>
    Public Function CreatePanelIShapeL(ByVal objPart As Object, ByVal iType As Integer, ByVal bReversed As Boolean) As Object
        Dim objRESULT As Object = Nothing

        m_bPanelBySection = True

        m_objShapePanel = GenShapes.CreateShapePanelL(objPart, iType, m_dblH, m_dblL, m_dblS, bReversed)
        m_objShapePanel.Name = My.Resources.SN_PANELNAME

        Dim obj3DGCustomData
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            obj3DGCustomData = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        Else
            obj3DGCustomData = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        End If
        obj3DGCustomData.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        obj3DGCustomData.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PROPanelXT"
        obj3DGCustomData.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 2).Value = "LPanel"

        ' Set Position
        Dim objShapePosition As Object

        objShapePosition = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPosition).Item(1)

        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotAngle).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotX).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotY).Lock = True
        objShapePosition.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotZ).Lock = True

        ' Parameters
        Dim objParameter As Object = Nothing

        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count = 0 Then
            objParameter = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Add
        Else
            objParameter = (m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1))
        End If


        If Not (objParameter Is Nothing) Then

            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "H", m_dblH)
            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "L", m_dblL)
            objParameter.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "S", m_dblS)

        End If


        ' Size Box

        Dim objDoorFrameSizebox As Object
        objDoorFrameSizebox = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)

        objDoorFrameSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Lock = False
        objDoorFrameSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHeight).Expression = "S"


        SetShapeBehavior(m_objPartPanel, CLASS_ID, True)
        objPart.Update()

        Return m_objShapePanel
    End Function

    ''' <summary>
    ''' Fills the tables lazily: ReDim with 80 gives 81 custom slots, 0 to 80, and covers count as
    ''' populated once their first element is set.
    ''' </summary>
    Public Function ApplyConfiguration(ByVal lID As Long) As Boolean

        If m_tDCustoms Is Nothing Then
            ReDim m_tDCustoms(80)
        End If

        If m_cCovers(0) Is Nothing Then
            populateCovers()
        End If

        If m_cBorders Is Nothing Then
            populateBorders()
        End If

        ApplyConfiguration = False

        ' Only a successful load applies the texture status, when requested, and stores the
        ' information; otherwise the function keeps its False result.
        If DataUtils.ApplyConfiguration(lID, Me) Then

            If Me.ApplyTexture Then
                Me.SetTextureStatus(True)
            End If
            Me.StoreInformations()
            ApplyConfiguration = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only for a positive ID, after the modal dialog closes, whatever the user did
    ''' there; zero or negative IDs show nothing and leave the default False.
    ''' </summary>
    Public Function DisplayConfiguration(ByVal lID As Long) As Boolean
        If lID > 0 Then

            Dim dlgConfigInfo As New dlgConfigInfo
            dlgConfigInfo.ConfigID = lID
            dlgConfigInfo.ShowDialog()
            DisplayConfiguration = True

        End If
    End Function

End Class
