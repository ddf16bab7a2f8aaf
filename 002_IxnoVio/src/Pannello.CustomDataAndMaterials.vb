' Writes a panel's metadata into IronCAD custom properties and part properties.
' GetMaterialInformations stores the material fields that SetCustomDataPanel later reads, so it
' must run first. SetCustomDataPanel writes the material, the panel name and the names of the
' enclosing cabinet, then calls SetCustomDimensions. SetCustomDimensions writes structural
' dimensions plus operative ones, which come either from the stored values or from the body
' bounding box, and then grain-dependent border and cover data. StorePanelInformations pushes the
' material name and density onto the part, and every step swallows its own exceptions.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports GARDENIASafeLib
Imports System.Math
Imports System.Security
Imports System.Runtime.InteropServices
Imports interop.CX_ICAOCommon

Imports interop.OIKEMAMAINLib
Imports IronCADCOMInterop
Imports interop.SPLITFITTINGCOMLib

Partial Public Class Pannello

    'COSTANTI PANNELLO

#Region "CONFIGURATORE"


    ''' <summary>
    ''' Each property is written to the panel element's own custom property manager. An exception in
    ''' the first four writes skips everything after it, including SetCustomDimensions.
    ''' </summary>
    Public Sub SetCustomDataPanel()
        'Impostazione delle custom data:
        'TIPO PANNELLO
        Try
            Dim objCPMPanel As interop.ICApiIronCAD.IZCustomPropMgr
            objCPMPanel = m_cIZPanelElm.CustomPropMgr(True)
            objCPMPanel.AddCustomProp("Material", m_strMaterialType, True)

            ' The MaterialCategory property receives the material name, while the category held in
            ' m_strCatMaterial goes to MaterialGroup below.
            objCPMPanel.AddCustomProp("MaterialCategory", m_strMateriale, True)

            ' An empty category is written as "Standard", so MaterialGroup is always set.
            If m_strCatMaterial <> "" Then
                objCPMPanel.AddCustomProp("MaterialGroup", m_strCatMaterial, True)
            Else
                objCPMPanel.AddCustomProp("MaterialGroup", "Standard", True)
            End If

            objCPMPanel.AddCustomProp("GARDENIA_CAB_N", m_cIZPanelElm.Name, True)
            ' The cabinet lookup has its own Try, so a failure here still lets SetCustomDimensions
            ' run.
            Try

                Dim objShape As Object
                objShape = Utils.XformIZElementToTShape(m_objPartPanel.application.activepage, m_cIZPanelElm)

                Dim objShapeParent As Object = objShape.parent

                Dim strNameCabinetC As String = ""
                Dim strNameCabinetS As String = ""
                Dim objCabShape As Object = Nothing

                'Salgo di un livello
                Try

                    ' Climbs the shape tree until a node's instance shape is an assembly cabinet.
                    ' If the climb throws, the catch leaves both names empty, so neither
                    ' GARDENIA_CAB_C nor GARDENIA_CAB_S is written.
                    While Not Utils.IsAssemblyCabinet(objShapeParent.instanceshape)
                        objShapeParent = objShapeParent.parent
                    End While


                    strNameCabinetC = objShapeParent.instanceshape.name


                    Try

                        Dim IZElmShpApp As interop.ICApiIronCAD.IZElement = Utils.XFormTShapeToIZElement(objShapeParent)

                        Dim objCPM As interop.ICApiIronCAD.IZCustomPropMgr
                        objCPM = IZElmShpApp.CustomPropMgr(True)


                        If objCPM IsNot Nothing Then

                            Dim objCABSYSTEM As Object
                            ' GARDENIA_CABSYSTEM is read from the cabinet's own custom properties.
                            ' If reading or ToString fails, only the system name stays empty; the
                            ' cabinet name found above is still written.
                            objCABSYSTEM = objCPM.GetValueByName("GARDENIA_CABSYSTEM")
                            strNameCabinetS = objCABSYSTEM.ToString


                        End If

                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                End Try


                If strNameCabinetC <> "" Then
                    objCPMPanel.AddCustomProp("GARDENIA_CAB_C", strNameCabinetC, True)
                End If


                If strNameCabinetS <> "" Then
                    objCPMPanel.AddCustomProp("GARDENIA_CAB_S", strNameCabinetS, True)
                End If



            Catch ex As Exception

            End Try

            ' custom dimensions
            SetCustomDimensions()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' GARDENIA_PAR_* always take the stored dimensions. GARDENIA_PAN_* take them too for a
    ''' standalone panel or an InsideConfig5 one. Otherwise GARDENIA_PAN_* come from the body
    ''' bounding box.
    ''' </summary>
    Public Sub SetCustomDimensions()
        ' The structural GARDENIA_PAR_* values are written first. The later GARDENIA_PAN_* writes
        ' can therefore overwrite only the operative set, never the structural one.
        Try
            'Setto le dimensioni del pannello.
            'Sia struttura H, L ed S che GARDENIA_PAN_H, L ed S
            'Se è alloggiato in una sezione le dimensioni sono sempre quelle
            'struttura mentre se pannello singolo allora le dimension sono variabili
            'GARDENIA_PAN_H Uso nel cabinet (programmi di intaglio)
            Dim bPanelInternalFix As Boolean
            ' This is True only when the part's first variable component is named "InsideConfig5".
            bPanelInternalFix = IsPanelInConfiguration5(m_objPartPanel)

            Dim ObjBaseAppOption As interop.ICApiIronCAD.IZBaseAppOptions
            ObjBaseAppOption = m_cIZPanelElm.Application

            Dim objCPM As interop.ICApiIronCAD.IZCustomPropMgr
            objCPM = m_cIZPanelElm.CustomPropMgr(True)

            'Dimensioni strutturali.
            objCPM.AddCustomProp("GARDENIA_PAR_H", Round(m_dblH, 3), True)
            objCPM.AddCustomProp("GARDENIA_PAR_L", Round(m_dblL, 3), True)
            objCPM.AddCustomProp("GARDENIA_PAR_S", Round(m_dblS, 3), True)

            'Dimensioni operative.
            If m_bPanelBySection = False Then
                ' The operative set repeats the stored values when the panel is not placed by a
                ' section.
                objCPM.AddCustomProp("GARDENIA_PAN_H", Round(m_dblH, 3), True)    'Reference to m_dblH
                objCPM.AddCustomProp("GARDENIA_PAN_L", Round(m_dblL, 3), True)    'Reference to m_dblL
                objCPM.AddCustomProp("GARDENIA_PAN_S", Round(m_dblS, 3), True)    'Reference to m_dblS
            Else
                If bPanelInternalFix = True Then
                    objCPM.AddCustomProp("GARDENIA_PAN_H", Round(m_dblH, 3), True)            'Reference to m_dblH
                    objCPM.AddCustomProp("GARDENIA_PAN_L", Round(m_dblL, 3), True)            'Reference to m_dblL
                    objCPM.AddCustomProp("GARDENIA_PAN_S", Round(m_dblS, 3), True)            'Reference to m_dblS

                Else

                    ' For a panel placed by a section outside configuration 5, the operative sizes
                    ' come from the body geometry rather than the stored fields.
                    Dim objPart As interop.ICApiIronCAD.IZPart
                    objPart = m_cIZPanelElm

                    m_cIZBody = objPart.GetBody(True)

                    Dim vBBox As Object

                    ' Entries 3−0, 4−1 and 5−2 of the box give its extents on the three axes. For
                    ' example, a box (0, 0, 0, 0.6, 0.4, 0.018) gives H 0.6, L 0.4 and S 0.018.
                    vBBox = m_cIZBody.GetBoundingBox()
                    'ALTEZZA              
                    Dim dblHBound As Double = vBBox(3) - vBBox(0)

                    'LUNGHEZZA 
                    Dim dblLBound As Double = vBBox(4) - vBBox(1)

                    'SPESSORE 
                    Dim dblSBound As Double = vBBox(5) - vBBox(2)


                    Dim objVector As New interop.ICApiIronCAD.ZMathVector
                    objVector.X = dblHBound
                    objVector.Y = dblLBound
                    objVector.Z = dblSBound

                    Dim objIZElementP As interop.ICApiIronCAD.IZElement

                    objIZElementP = Utils.XformShapeToIZElement(m_objShapePanel)

                    Dim cIZElementS As interop.ICApiIronCAD.IZSceneElement = objIZElementP
                    Dim objMatrix As interop.ICApiIronCAD.IZMathMatrix = cIZElementS.GetTransformToParent

                    ' Rotates the extent vector into the parent's frame, so the written sizes
                    ' follow the panel's placement.
                    objVector.TransformBy(objMatrix)

                    ' X, built from the height extent, becomes PAN_L, and Y becomes PAN_H. With an
                    ' identity transform the example box yields PAN_L 600, PAN_H 400 and PAN_S 18
                    ' after the ×1000 scale. Abs drops a negative sign that the transform can
                    ' introduce.
                    objCPM.AddCustomProp("GARDENIA_PAN_L", Round(Abs(objVector.X * 1000), 3), True)   'Reference to BoundingBox dimension
                    objCPM.AddCustomProp("GARDENIA_PAN_H", Round(Abs(objVector.Y * 1000), 3), True)   'Reference to BoundingBox dimension
                    objCPM.AddCustomProp("GARDENIA_PAN_S", Round(Abs(objVector.Z * 1000), 3), True)   'Reference to BoundingBox dimension

                End If

            End If

            ' Values written from here on can replace the operative L and H set above.
            objCPM.AddCustomProp("GARDENIA_PAN_VENA", m_iSensoVena, True)

            'test 03/18
            If m_iSensoVena = 1 Then
                ' With grain value 1, PAN_L and PAN_H are overwritten with the stored H and L,
                ' whichever branch above produced them.
                objCPM.AddCustomProp("GARDENIA_PAN_L", Round(m_dblH, 3), True)            'Reference to m_dblH
                objCPM.AddCustomProp("GARDENIA_PAN_H", Round(m_dblL, 3), True)            'Reference to m_dblL

                'test 03/18
                If m_cBorders IsNot Nothing Then
                    For i As Integer = 0 To m_cBorders.Length - 2
                        Dim objBorder As Border = m_cBorders(i)
                        If objBorder.IsActive = True Then
                            ' Border IDs map in reverse onto property suffixes: ID 1 to 4, 2 to 3,
                            ' 3 to 2 and 4 to 1. IDs outside 1–4 write nothing.
                            Select Case objBorder.BorderID
                                Case 1
                                    objCPM.AddCustomProp("Border" & 4, objBorder.MaterialType, True)
                                    objCPM.AddCustomProp("BorderTh" & 4, objBorder.Thickness, True)
                                Case 2
                                    objCPM.AddCustomProp("Border" & 3, objBorder.MaterialType, True)
                                    objCPM.AddCustomProp("BorderTh" & 3, objBorder.Thickness, True)
                                Case 3
                                    objCPM.AddCustomProp("Border" & 2, objBorder.MaterialType, True)
                                    objCPM.AddCustomProp("BorderTh" & 2, objBorder.Thickness, True)
                                Case 4
                                    objCPM.AddCustomProp("Border" & 1, objBorder.MaterialType, True)
                                    objCPM.AddCustomProp("BorderTh" & 1, objBorder.Thickness, True)
                            End Select
                        Else
                            ' An inactive border writes "_" for both its material and its
                            ' thickness, so the suffix slot is always filled.
                            Select Case objBorder.BorderID
                                Case 1
                                    objCPM.AddCustomProp("Border" & 4, "_", True)
                                    objCPM.AddCustomProp("BorderTh" & 4, "_", True)
                                Case 2
                                    objCPM.AddCustomProp("Border" & 3, "_", True)
                                    objCPM.AddCustomProp("BorderTh" & 3, "_", True)
                                Case 3
                                    objCPM.AddCustomProp("Border" & 2, "_", True)
                                    objCPM.AddCustomProp("BorderTh" & 2, "_", True)
                                Case 4
                                    objCPM.AddCustomProp("Border" & 1, "_", True)
                                    objCPM.AddCustomProp("BorderTh" & 1, "_", True)
                            End Select

                        End If
                    Next
                End If

                ' VB's And/Or evaluate both sides, so m_cCovers needs at least two entries. With
                ' too few entries the outer Catch ends the method, and the properties already
                ' written are kept.
                If m_cCovers(0).IsActive = True And m_cCovers(1).IsActive = True Then
                    objCPM.AddCustomProp("CoverQty", 2, True) 'Reference to number of additions of Cover
                    objCPM.AddCustomProp("POLE_1", "FORNIR", True)
                ElseIf m_cCovers(0).IsActive = True Or m_cCovers(1).IsActive = True Then
                    objCPM.AddCustomProp("CoverQty", 1, True) 'Reference to number of additions of Cover
                    objCPM.AddCustomProp("POLE_1", "FORNIR", True)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A Nothing part returns False through the default value of the function. A part with no
    ''' variable components also yields False.
    ''' </summary>
    Private Function IsPanelInConfiguration5(objPart As Object) As Boolean
        Dim bMaterial As Boolean = False

        If objPart Is Nothing Then Exit Function

        ' Se  variabili presenti
        If objPart.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim cVar As Object
            cVar = objPart.Components(EyeShapeComponentTypes.triVariable).Item(1)
            ' Only the name variable of the first variable component is compared.
            If cVar.Variable(EyeVariableComponentVariables.triName, 2).Value = "InsideConfig5" Then
                bMaterial = True
            Else
            End If
        Else
        End If


        Return bMaterial

    End Function

    ''' <summary>
    ''' Reads numeric variable 160 of the panel part's first variable component as a Boolean. It
    ''' returns False when the part has no variable components.
    ''' </summary>
    Private Function IsParameterLFixed() As Boolean
        Dim bIsLFixed As Boolean

        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim objVarComp As Object
            objVarComp = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
            bIsLFixed = objVarComp.Variable(EyeVariableComponentVariables.triNumber, 160).Value
        End If

        Return bIsLFixed
    End Function


    ''' <summary>
    ''' Same lookup as IsParameterLFixed, using numeric variable 161.
    ''' </summary>
    Private Function IsParameterHFixed() As Boolean
        Dim bIsHFixed As Boolean

        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim objVarComp As Object
            objVarComp = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
            bIsHFixed = objVarComp.Variable(EyeVariableComponentVariables.triNumber, 161).Value
        End If

        Return bIsHFixed
    End Function

    ''' <summary>
    ''' Same lookup as IsParameterLFixed, using numeric variable 162.
    ''' </summary>
    Private Function IsParameterSFixed() As Boolean
        Dim bIsSFixed As Boolean

        If m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Count > 0 Then
            Dim objVarComp As Object
            objVarComp = m_objPartPanel.Components(EyeShapeComponentTypes.triVariable).Item(1)
            bIsSFixed = objVarComp.Variable(EyeVariableComponentVariables.triNumber, 162).Value
        End If

        Return bIsSFixed
    End Function

#End Region

#Region "GET MATERIAL INFORMATIONS"
    ''' <summary>
    ''' The fields are assigned before the DataUtils call, so populatePanelInformations can read
    ''' them through Me.
    ''' </summary>
    Public Sub GetMaterialInformations(ByVal strMatCategory As String, ByVal strMaterialType As String, ByVal strMaterialName As String)
        m_strMateriale = strMaterialName
        m_strMaterialType = strMaterialType
        m_strCatMaterial = strMatCategory

        ' This receives the category and name as arguments; the material type reaches it only
        ' through the field.
        DataUtils.populatePanelInformations(m_strCatMaterial, strMaterialName, Me)
    End Sub
    ''' <summary>
    ''' The material fields set here are the border's; the panel keeps its own.
    ''' </summary>
    Public Sub GetBorderMaterialInformations(ByVal strMatCategory As String, ByVal strMaterialType As String, ByVal strMaterialName As String, ByVal cBorder As Border)
        ' The border's fields are set before the DataUtils call so it sees the new material.
        cBorder.Materiale = strMaterialName
        cBorder.MaterialType = strMaterialType
        cBorder.MaterialCategory = strMatCategory

        DataUtils.populateBorderInformations(strMatCategory, strMaterialName, cBorder)
    End Sub

#End Region

#Region "STORE DATA INTO IRONCAD"

    ''' <summary>
    ''' Returns True only if SetPanelData and SetPanelAttributes complete without throwing. A
    ''' failure while setting the material name or density is swallowed and does not change the
    ''' result.
    ''' </summary>
    Public Function StorePanelInformations() As Boolean
        Dim bReturnValue As Boolean

        Dim objIZPart As interop.ICApiIronCAD.IZPart
        objIZPart = m_cIZPanelElm

        Try

            'Imposto i dati del cpm del pannello.
            SetPanelData()
            ' Imposto attributi
            SetPanelAttributes()

            Try
                Dim objPartProp As interop.ICApiIronCAD.IZPartProperty
                objPartProp = m_cIZPanelElm
                ' Val parses the leading number of the API version string. The material name is
                ' set only when that number is 10 or more.
                If Val(m_cIZPanelElm.Application.ApiVersion) >= 10 Then
                    objPartProp.SetMaterialName(m_strMaterialType, False)
                End If

                'material property
                If m_dblDensity > 0 Then
                    objPartProp.MassDensity = m_dblDensity
                End If

            Catch ex As Exception
            End Try

            bReturnValue = True



        Catch ex As Exception
        End Try

        Return bReturnValue
    End Function

#End Region

End Class
