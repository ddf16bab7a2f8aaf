' Moves panel dimensions between the class fields m_dblH, m_dblL and m_dblS and the parameters
' named H, L and S on the first parameters component of m_objShapePanel, using late-bound COM
' calls that Option Strict Off permits. SetPanelIShapeProperty creates those parameters and sets
' up the shape: the sizebox bindings, a two-entry name variable and locked rotation.
' updatePanelParams later pushes changed field values into those parameters by name, and
' GetPanelParam_S reads S back. The two lookup methods therefore find nothing until
' SetPanelIShapeProperty (or the shape itself) has supplied the named parameters.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Data.SqlClient
Imports ICAOCommon

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports System.Runtime.InteropServices


Partial Public Class Pannello


    ''' <summary>
    ''' Returns the value of parameter S, or the Double default of 0 when there is no shape, no
    ''' parameters component or no parameter named S.
    ''' </summary>
    Private Function GetPanelParam_S() As Double

        Dim lKey As Long, i As Integer

        Dim objParam As Object


        If m_objShapePanel Is Nothing Then
            Exit Function
        End If

        ' Only the first parameters component is searched, the same one the other two methods use.
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then

            objParam = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParam Is Nothing Then

                ' Parameters are walked by position from 1 to NumberOfParameters; each position
                ' yields a key, and name and value are then read through that key.
                For i = 1 To objParam.NumberOfParameters

                    lKey = objParam.GetParameterAt(i)
                    ' The first parameter whose name is exactly "S" wins.
                    If objParam.ParameterName(lKey) = "S" Then

                        Return objParam.ParameterValue(lKey)

                    End If

                Next

            End If

        End If

    End Function

    ''' <summary>
    ''' Copies the field values into the existing H, L and S parameters; m_objShapePanel must
    ''' already be set, since it is used without a Nothing check.
    ''' </summary>
    Private Sub updatePanelParams()

        Dim lKey As Long, i As Integer

        Dim objParam As Object


        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count > 0 Then

            objParam = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)
            If Not objParam Is Nothing Then

                For i = 1 To objParam.NumberOfParameters

                    lKey = objParam.GetParameterAt(i)

                    ' A parameter is overwritten only when it has no expression and its notes do
                    ' not start with "@", so parameters driven by a formula or marked that way
                    ' keep their own value.
                    If objParam.ParameterName(lKey) = "H" Then

                            If (objParam.ParameterExpression(lKey) = "") And (Left$(objParam.ParameterNotes(lKey), 1) <> "@") Then
                                ' H accepts zero, while L and S below must be strictly positive.
                                ' For example, with m_dblH = 0 and m_dblL = 0, H is set to 0 and L
                                ' is left unchanged; any negative field is skipped.
                                If m_dblH >= 0 Then
                                    objParam.ParameterValue(lKey) = m_dblH
                                End If
                            End If

                    ElseIf objParam.ParameterName(lKey) = "L" Then

                            If (objParam.ParameterExpression(lKey) = "") And (Left$(objParam.ParameterNotes(lKey), 1) <> "@") Then
                                If m_dblL > 0 Then
                                    objParam.ParameterValue(lKey) = m_dblL
                                End If
                            End If


                    ElseIf objParam.ParameterName(lKey) = "S" Then

                            If (objParam.ParameterExpression(lKey) = "") And (Left$(objParam.ParameterNotes(lKey), 1) <> "@") Then
                                If m_dblS > 0 Then
                                    objParam.ParameterValue(lKey) = m_dblS
                                End If
                            End If


                    End If

                Next

            End If

        End If

    End Sub


    ''' <summary>
    ''' Adds the H, L and S parameters from the current field values, binds them to the sizebox, and
    ''' names and locks the shape before setting its behaviour on m_objPartPanel.
    ''' </summary>
    Private Sub SetPanelIShapeProperty()

        Dim objParam As Object
        Dim objSizebox As Object
        Dim objPos As Object

        ' Creo Parametro
        Dim UtilDialog As New DialogUtils

        ' Reuses the first parameters component if there is one, otherwise adds it.
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Count = 0 Then
            objParam = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Add
        Else
            objParam = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triParameters).Item(1)

        End If

        If Not objParam Is Nothing Then
            objParam.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "H", m_dblH)
            objParam.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "L", m_dblL)
            objParam.CreateNewParameter(IronCADCOMInterop.EyeParameterTypes.triParameterTypeLength, "S", m_dblS)
        End If


        ' Assumes the shape already carries a sizebox component.
        objSizebox = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSizeBox).Item(1)


        ' S goes in the first argument slot for a plain panel and in the third for a panel made by
        ' section or by door.
        If Not m_bPanelAssDoor Then

            If Not m_bPanelBySection Then


                ' All three handle flags are read, because And does not short-circuit; only when
                ' every one equals 1 are all three slots bound, otherwise only the S slot gets a
                ' name.
                If _
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value =
                    1 And
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value =
                    1 And
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 _
                    Then

                    SetShapeExpressionSizebox(m_objShapePanel, "S", "H", "L")

                Else

                    SetShapeExpressionSizebox(m_objShapePanel, "S", "", "")

                End If


            Else


                If _
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value =
                    1 And
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value =
                    1 And
                    objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 _
                    Then

                    SetShapeExpressionSizebox(m_objShapePanel, "L", "H", "S")

                Else

                    SetShapeExpressionSizebox(m_objShapePanel, "", "", "S")

                End If


            End If

        Else

            ' The door case uses the same mapping as the section case, whatever m_bPanelBySection
            ' holds.
            If _
                objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideHeightHandles).Value = 1 And
                objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideLengthHandles).Value = 1 And
                objSizebox.Variable(IronCADCOMInterop.EyeSizeboxComponentVariables.triHideWidthHandles).Value = 1 Then

                SetShapeExpressionSizebox(m_objShapePanel, "L", "H", "S")

            Else

                SetShapeExpressionSizebox(m_objShapePanel, "", "", "S")

            End If

        End If


        ' Setto il nome della Variabile per le queries

        Dim objVar As Object

        ' The name entries go on the first variable component, which is created if absent.
        If m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Count > 0 Then
            objVar = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Item(1)
        Else
            objVar = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triVariable).Add
        End If

        objVar.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        objVar.Variable(IronCADCOMInterop.EyeVariableComponentVariables.triName, 1).Value = "PROPanelXT"

        objPos = m_objShapePanel.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPosition).Item(1)
        ' The rotation angle and all three rotation axis variables are locked.
        objPos.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotAngle).Lock = True
        objPos.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotX).Lock = True
        objPos.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotY).Lock = True
        objPos.Variable(IronCADCOMInterop.EyePositionAndAnchorComponentVariables.triRotZ).Lock = True

        'Proprietà Per gestire Invalidate e Regenerate
        Call SetShapeBehavior(m_objPartPanel, CLASS_ID, True)

    End Sub

End Class
