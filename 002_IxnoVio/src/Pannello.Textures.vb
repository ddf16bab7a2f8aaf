' Reads a panel's L and H dimensions from a CAD shape's parameter component, and shows or clears
' the panel's texture on the part, on each of its faces, and on the borders and covers attached to
' it. Shapes are handled as late-bound Object values, which works because Option Strict is off.
' The public dimension readers unwrap a compound shape to its first history shape and then scan
' the parameters by name. The private readers use the panel shape directly and prefer the size box
' value when its variable has no expression. The border and cover routines first refresh border
' data with GetCoverBordersInfo, and they rebuild border information when GetCoverBordersForBOM
' reports a change.
Option Strict Off
Option Explicit On

Imports IronCADCOMInterop
Imports Infragistics.Win.UltraWinTree
Imports System.Windows.Forms
Imports ICADOKEApplication
Imports JalsarioCommon
Imports CX_ICAOCommon
Imports interop.ICApiCommon
Imports interop.ICApiIronCAD
Imports interop.ICApiApenta
Imports GARDENIABodyKit
Imports GARDENIALibrary
Imports GARDENIARiempimenti
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class Pannello
    'Flag che se Falso mi impedisce di effettuare nuovamente l'ApplyAttribute


    Public Function GetDimensionalValue_L(objShapePanel As Object) As Double

        Dim shBorder As Object
        Dim lID As Long
        Dim i As Integer
        Dim shpEditing As Object
        ' A compound shape is read through the first shape of its first history entry; any other
        ' shape is read as it is.
        If objShapePanel.Type = EyeShapeTypes.triCompoundShape Then
            shpEditing = objShapePanel.Components(EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1)
        Else
            shpEditing = objShapePanel
        End If

        If shpEditing.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            shBorder = shpEditing.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not (shBorder Is Nothing) Then
                ' Parameters are enumerated from index 1, and each index gives an id that is then
                ' used to look up the parameter's name and value.
                For i = 1 To shBorder.NumberOfParameters
                    lID = shBorder.GetParameterAt(i)

                    If (shBorder.ParameterName(lID) = "L") Then
                        ' The value is rounded to 6 decimals. If there is no parameters component
                        ' or no parameter named "L", the result is never assigned and the function
                        ' returns 0.
                        GetDimensionalValue_L = System.Math.Round(shBorder.ParameterValue(lID), 6)
                        Exit For
                    End If
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Works the same way as GetDimensionalValue_L but matches the parameter named "H".
    ''' </summary>
    Public Function GetDimensionalValue_H(objShapePanel As Object) As Double

        Dim shBorder As Object
        Dim lID As Long
        Dim i As Integer
        Dim shpEditing As Object
        If objShapePanel.Type = EyeShapeTypes.triCompoundShape Then
            shpEditing = objShapePanel.Components(EyeShapeComponentTypes.triHistory).Item(1).Shapes.Item(1)
        Else
            shpEditing = objShapePanel
        End If

        If shpEditing.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            shBorder = shpEditing.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not (shBorder Is Nothing) Then
                For i = 1 To shBorder.NumberOfParameters
                    lID = shBorder.GetParameterAt(i)

                    If (shBorder.ParameterName(lID) = "H") Then
                        GetDimensionalValue_H = System.Math.Round(shBorder.ParameterValue(lID), 6)
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

    Public Sub UpdateDisplayTexture(Optional bUpdateShape As Boolean = True)

        If m_objShapePanel Is Nothing Then Exit Sub

        ' A transparency of zero or less is stored back as 100 before it is used, so an unset
        ' value of 0 becomes 100.
        If m_iTransparency <= 0 Then m_iTransparency = 100

        If m_bApplyTexture Then
            'Imposto la texture 
            Utils.SetSurfaceFinishOnPart(m_cIZPanelElm, m_strTexture, m_iTransparency, m_iSensoVena)
            ' After the finish is set on the whole part, every face of the body gets the same
            ' texture settings.
            ApplyPanelmaterialToAllFaces(m_cIZPanelElm)
            ' The shape is updated only when the caller asks for it, so a caller can change
            ' several things and update once.
            If bUpdateShape Then m_objShapePanel.update()
        Else
            ' To remove the texture, the part gets an empty texture name, transparency 100 and 0
            ' for the last argument.
            Utils.SetSurfaceFinishOnPart(m_cIZPanelElm, "", 100, 0)
            If bUpdateShape Then m_objShapePanel.update()
        End If
    End Sub
    'Settare il nuovo stato texture
    Public Sub SetTextureStatus(ByVal bState As Boolean)
        ' Sets the flag through the ApplyTexture property and then redraws straight away, updating
        ' the shape by default.
        Me.ApplyTexture = bState
        UpdateDisplayTexture()
    End Sub


    Public Sub HideBordersTextures()
        Dim i As Integer
        Dim bChanged As Boolean

        ' Border data is refreshed before m_cBorders is checked, so the array reflects the current
        ' panel.
        GetCoverBordersInfo()
        If (m_cBorders Is Nothing) Then Exit Sub

        bChanged = GetCoverBordersForBOM()
        ' The loop ends at Length - 2, so the last element of m_cBorders is never recoloured here.
        For i = 0 To m_cBorders.Length - 2
            If m_cBorders(i).AreSettingsValid Then
                m_cBorders(i).SetBorderColor(m_strTexture)
            End If
        Next
        ' When GetCoverBordersForBOM reports a change, border information is rebuilt and the
        ' features are set back to not suppressed.
        If bChanged Then
            UpdateBorderInformations()
            SetFeaturesSuppressedState(False)
        End If
    End Sub
    Public Sub UpdateDisplayCoverBordersTextures(ByVal bShowLatoAppoggio As Boolean)
        Dim i As Integer
        Dim bChanged As Boolean

        ' Any exception ends the routine without reaching the caller, so the borders and covers
        ' after the failing one keep their previous look.
        Try
            GetCoverBordersInfo()
            m_bShowLatoAppoggio = bShowLatoAppoggio

            If Not (m_cBorders Is Nothing) Then
                ' In normal mode each valid border and each active cover follows the panel's
                ' texture flag. In support-side mode only the reference element is highlighted and
                ' the others lose their texture.
                If Not bShowLatoAppoggio Then
                    For i = 0 To m_cBorders.Length - 2
                        If m_cBorders(i).AreSettingsValid Then
                            m_cBorders(i).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                    Next
                Else
                    bChanged = GetCoverBordersForBOM()
                    For i = 0 To m_cBorders.Length - 2
                        If m_cBorders(i).AreSettingsValid Then
                            ' m_iBorderRef counts from 1 while i counts from 0, so m_iBorderRef =
                            ' 2 highlights m_cBorders(1).
                            If i = m_iBorderRef - 1 Then
                                m_cBorders(i).SetColorLatoAppoggio()
                            Else
                                m_cBorders(i).UpdateDisplayTexture(False)
                            End If
                        End If
                    Next
                    If (bChanged = True) Then
                        UpdateBorderInformations()
                        SetFeaturesSuppressedState(False)
                    End If
                End If
            End If

            If Not (m_cCovers Is Nothing) Then
                If Not bShowLatoAppoggio Then
                    If Not (m_cCovers(enCovers.COVER1) Is Nothing) Then
                        If m_cCovers(enCovers.COVER1).IsActive Then
                            m_cCovers(enCovers.COVER1).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                    End If
                    If Not (m_cCovers(enCovers.COVER2) Is Nothing) Then
                        If m_cCovers(enCovers.COVER2).IsActive Then
                            m_cCovers(enCovers.COVER2).UpdateDisplayTexture(m_bApplyTexture)
                        End If
                    End If
                Else
                    If Not (m_cCovers(enCovers.COVER1) Is Nothing) Then
                        ' m_iCoverRef picks the cover to highlight, 1 for COVER1 and 2 for COVER2.
                        ' With any other value both covers simply lose their texture.
                        If m_iCoverRef = 1 Then
                            m_cCovers(enCovers.COVER1).SetColorLatoAppoggio()
                        Else
                            m_cCovers(enCovers.COVER1).UpdateDisplayTexture(False)
                        End If
                    End If
                    If Not (m_cCovers(enCovers.COVER2) Is Nothing) Then
                        If m_iCoverRef = 2 Then
                            m_cCovers(enCovers.COVER2).SetColorLatoAppoggio()
                        Else
                            m_cCovers(enCovers.COVER2).UpdateDisplayTexture(False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ApplyPanelmaterialToAllFaces(cIZpart As interop.ICApiIronCAD.IZPart)

        Try
            Dim cIZWorkBody As interop.ICApiIronCAD.IZBody
            Dim cIZFace As interop.ICApiIronCAD.IZBodyFace

            If cIZpart Is Nothing Then Exit Sub

            ' The body's face interface is reached by assigning the same body object to an
            ' IZBodyFace variable, and face finishes are read and written through it.
            cIZWorkBody = cIZpart.GetBody(True)
            cIZFace = cIZWorkBody

            Dim faces As Object
            Dim iFaceId As Long = 0
            faces = cIZWorkBody.GetFaceIds()
            ' GetFaceIds returns an array indexed from 0, and each id is narrowed to Integer for
            ' the finish lookup.
            For i As Integer = 0 To UBound(faces)
                iFaceId = faces(i)

                Dim curSurfFin As interop.ICApiIronCAD.ZSurfaceFinish = cIZFace.GetSurfaceFinish(CInt(iFaceId), True)

                ' Each face finish gets the panel's texture, transparency and the value stored in
                ' m_iSensoVena. Any exception stops the remaining faces without being reported.
                Utils.SetSurfaceFinish(curSurfFin, m_strTexture, m_iTransparency, m_iSensoVena)
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Function GetPanelParam_H() As Double
        Dim shapeSizebox As Object
        Dim DParam As Object
        Dim lID As Long
        Dim i As Integer

        ' Returns 0 when there is no panel shape, no parameters component or no parameter named
        ' "H".
        GetPanelParam_H = 0
        If m_objShapePanel Is Nothing Then Exit Function

        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            DParam = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not (DParam Is Nothing) Then
                For i = 1 To DParam.NumberOfParameters
                    lID = DParam.GetParameterAt(i)

                    If (DParam.ParameterName(lID) = "H") Then
                        GetPanelParam_H = DParam.ParameterValue(lID)

                        ' The size box width replaces the parameter value when the width variable
                        ' has no expression. In that case the free size box value is what gets
                        ' returned.
                        shapeSizebox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
                        If (shapeSizebox.Variable(EyeSizeboxComponentVariables.triWidth).expression = "") Then
                            GetPanelParam_H = shapeSizebox.Variable(EyeSizeboxComponentVariables.triWidth).Value
                        End If

                        Exit For
                    End If
                Next
            End If
        End If
    End Function
    Private Function GetPanelParam_L() As Double
        Dim shapeSizebox As Object

        Dim DParam As Object
        Dim lID As Long
        Dim i As Integer

        GetPanelParam_L = 0
        If m_objShapePanel Is Nothing Then Exit Function

        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            DParam = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not (DParam Is Nothing) Then
                For i = 1 To DParam.NumberOfParameters
                    lID = DParam.GetParameterAt(i)

                    If (DParam.ParameterName(lID) = "L") Then
                        GetPanelParam_L = DParam.ParameterValue(lID)

                        shapeSizebox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
                        ' A panel built by section takes L from the size box length. Any other
                        ' panel takes it from the size box height, again only when that variable
                        ' has no expression.
                        If m_bPanelBySection Then
                            If (shapeSizebox.Variable(EyeSizeboxComponentVariables.triLength).expression = "") Then
                                GetPanelParam_L = shapeSizebox.Variable(EyeSizeboxComponentVariables.triLength).Value
                            End If
                        Else
                            If (shapeSizebox.Variable(EyeSizeboxComponentVariables.triHeight).expression = "") Then
                                GetPanelParam_L = shapeSizebox.Variable(EyeSizeboxComponentVariables.triHeight).Value
                            End If
                        End If

                        Exit For
                    End If
                Next
            End If
        End If
    End Function


End Class
