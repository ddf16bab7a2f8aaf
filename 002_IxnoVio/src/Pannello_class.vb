' Sets the panel's length, height and thickness by editing named parameters on the panel shape,
' and reports whether a parameter is locked. Each method takes the first parameters component of
' m_objShapePanel and scans it by name ("L", "H", "S" or the given name). The change methods write
' the value, update the cached m_dblL/m_dblH/m_dblS, and copy the value to the matching size box
' variable. They then update the shape and the part. m_bPanelBySection decides which size box axes
' receive length and thickness; height always goes to the box width.
Imports GARDENIASafeLib.SafeInt.Safe
Imports GARDENIASafeLib.SafeDbl.Safe
Imports interop.ICApiIronCAD
Imports IronCADCOMInterop
Imports System.Math

Imports IxnoVio.tStructures
Imports IxnoVio.cUtility
Imports IxnoVio.modGlobals

Partial Public Class Pannello
    '''''''''''''''''''''''''''''''''''''''''
    '
    '   ATTRIBUTI PRIVATI
    '
    '''''''''''''''''''''''''''''''''''''''''
#Region "Variabili"

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'VARIABILI

#End Region
    '''''''''''''''''''''''''''''''''''''''''
    '
    '   PROPRIETA'
    '
    '''''''''''''''''''''''''''''''''''''''''

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name:		changePanelParamL
    ' Inputs:	Dbl - Length
    ' Returns:	
    ' Calls:		
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub changePanelParamL(ByVal dL As Double)
        'Imposta la lunghezza del pannello
        Dim nParamIndex As Integer
        ' These are late-bound Object variables, so the shape component members are resolved at
        ' run time.
        Dim objBox As Object
        Dim o As Object
        Dim nParamCount As Integer
        Dim lParIndex As Long

        ' With no shape the call does nothing and m_dblL keeps its old value.
        If m_objShapePanel Is Nothing Then Exit Sub

        ' Only the first parameters component is searched; a shape without one leaves the length
        ' unchanged.
        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            o = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not o Is Nothing Then
                nParamCount = o.NumberOfParameters
                ' Positions run from 1 to NumberOfParameters, and GetParameterAt turns each
                ' position into the index used by ParameterName and ParameterValue.
                For nParamIndex = 1 To nParamCount
                    lParIndex = o.GetParameterAt(nParamIndex)

                    ' Unlike H and S, L is written even when the parameter has an expression.
                    If o.ParameterName(lParIndex) = "L" Then
                        o.ParameterValue(lParIndex) = (dL)
                        m_dblL = dL

                        objBox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)

                        ' In a panel by section the length goes to the size box length, otherwise
                        ' to the box height. A box variable that has its own expression is left
                        ' unchanged, so its formula still drives it.
                        If m_bPanelBySection Then

                            If objBox.Variable(EyeSizeboxComponentVariables.triLength).expression = "" Then objBox.Variable(EyeSizeboxComponentVariables.triLength).Value = (dL)
                        Else
                            If objBox.Variable(EyeSizeboxComponentVariables.triHeight).expression = "" Then objBox.Variable(EyeSizeboxComponentVariables.triHeight).Value = (dL)
                        End If
                        'Update
                        m_objShapePanel.Update()
                        ' The shape is updated first, then the part. Exit For stops at the first
                        ' parameter named "L".
                        m_objPartPanel.Update()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name:		changePanelParamH
    ' Inputs:	Dbl - Height
    ' Returns:	
    ' Calls:		
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub changePanelParamH(ByVal dH As Double)
        'Imposta l'altezza del pannello
        Dim nParamIndex As Integer
        Dim objBox As Object
        Dim o As Object
        Dim nParamCount As Integer
        Dim lParIndex As Long

        ' With no shape the call does nothing and m_dblH keeps its old value.
        If m_objShapePanel Is Nothing Then Exit Sub

        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            o = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not o Is Nothing Then
                nParamCount = o.NumberOfParameters
                For nParamIndex = 1 To nParamCount
                    lParIndex = o.GetParameterAt(nParamIndex)

                    If o.ParameterName(lParIndex) = "H" Then
                        ' A height driven by an expression is skipped; the loop moves on, and when
                        ' no other "H" follows, nothing changes at all.
                        If o.ParameterExpression(lParIndex) = "" Then
                            o.ParameterValue(lParIndex) = (dH)
                            m_dblH = dH

                            objBox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
                            ' Height always goes to the size box width, whatever m_bPanelBySection
                            ' is.
                            If objBox.Variable(EyeSizeboxComponentVariables.triWidth).expression = "" Then objBox.Variable(EyeSizeboxComponentVariables.triWidth).Value = (dH)

                            'Update
                            m_objShapePanel.Update()
                            ' Exit For sits inside the expression check, so it is reached only
                            ' after the value has actually been written.
                            m_objPartPanel.Update()
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name:		changePanelParamS
    ' Inputs:	Dbl - Thickness
    ' Returns:	
    ' Calls:		
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub changePanelParamS(ByVal dS As Double)
        'Imposta lo spessore del pannello
        Dim nParamIndex As Integer
        Dim objBox As Object
        Dim o As Object
        Dim nParamCount As Integer
        Dim lParIndex As Long

        ' With no shape the call does nothing and m_dblS keeps its old value.
        If m_objShapePanel Is Nothing Then Exit Sub

        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            o = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not o Is Nothing Then
                nParamCount = o.NumberOfParameters
                For nParamIndex = 1 To nParamCount
                    lParIndex = o.GetParameterAt(nParamIndex)

                    If o.ParameterName(lParIndex) = "S" Then
                        ' A thickness driven by an expression is not overwritten.
                        If o.ParameterExpression(lParIndex) = "" Then
                            o.ParameterValue(lParIndex) = (dS)
                            m_dblS = dS

                            objBox = m_objShapePanel.Components(EyeShapeComponentTypes.triSizeBox).Item(1)

                            ' The axes are the reverse of those used by changePanelParamL.
                            ' Example: by section with L=2000 and S=20, the box length is 2000 and
                            ' the box height is 20; otherwise the box height is 2000 and the box
                            ' length is 20.
                            If Not m_bPanelBySection Then
                                If objBox.Variable(EyeSizeboxComponentVariables.triLength).expression = "" Then objBox.Variable(EyeSizeboxComponentVariables.triLength).Value = (dS)
                            Else
                                If objBox.Variable(EyeSizeboxComponentVariables.triHeight).expression = "" Then objBox.Variable(EyeSizeboxComponentVariables.triHeight).Value = (dS)
                            End If

                            'Update
                            m_objShapePanel.Update()
                            m_objPartPanel.Update()
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name:		GetParam_LockedStatus
    ' Inputs:	String - nome del parametro
    ' Returns:	Boolean
    ' Calls:		
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetParam_LockedStatus(ByVal strParName As String) As Boolean
        'Restituisce TRUE se il parametro risulta bloccato
        Dim nParamIndex As Integer
        Dim nParamCount As Integer
        Dim lParIndex As Long
        Dim o As Object

        ' With no shape, every parameter reads as unlocked.
        If m_objShapePanel Is Nothing Then Return False

        If m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Count > 0 Then
            o = m_objShapePanel.Components(EyeShapeComponentTypes.triParameters).Item(1)
            If Not o Is Nothing Then
                nParamCount = o.NumberOfParameters
                For nParamIndex = 1 To nParamCount
                    lParIndex = o.GetParameterAt(nParamIndex)

                    If o.ParameterName(lParIndex) = strParName Then
                        ' A parameter counts as locked if it is driven by an expression or if its
                        ' notes start with "@".
                        If o.ParameterExpression(lParIndex) <> "" Or Left(o.ParameterNotes(lParIndex), 1) = "@" Then
                            'se il parametro è bloccato non dobbiamo cambiare il pannello
                            GetParam_LockedStatus = True
                        End If

                        ' The search stops at the first name match. If no name matches, the
                        ' function returns its default of False.
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

End Class
