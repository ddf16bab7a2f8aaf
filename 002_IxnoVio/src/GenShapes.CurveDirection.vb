' Both routines search the first profile of an extrusion for the first path whose Construction is
' not construction geometry, infinite construction or reference path, and both use the same loop
' to do it. updateDirectionOfCurves multiplies Variable(9, i) of each arc on that path by iDir.
' getHCordOfArc reads only the first arc on that path and returns the absolute value of
' Variable(2, i) times Variable(9, i). Calling updateDirectionOfCurves with -1 therefore flips the
' sign of what getHCordOfArc returns afterwards.
Imports IronCADCOMInterop.EyeShapeComponentTypes
Imports IronCADCOMInterop.EyeScalarBTypes
Imports IronCADCOMInterop.EyeDocumentTypes
Imports IronCADCOMInterop.EyeCurveTypes
Imports IronCADCOMInterop.EyeTransactionTypes
Imports IronCADCOMInterop.EyeVariableTypes
Imports IronCADCOMInterop.EyeComponentTypes
Imports IronCADCOMInterop.EyeTransient

Imports IronCADCOMInterop.EyeBodyTypes
Imports IronCADCOMInterop.EyeFaceTypes
Imports IronCADCOMInterop.EyeLoopTypes
Imports IronCADCOMInterop.EyeEdgeTypes

Partial Module GenShapes
#Region "Sweptshapes"

    ' 6b) updateDirectionOfCurves
    Public Sub updateDirectionOfCurves(objExtrude As Object, iDir As Integer)

        Dim objExtrProfComp             As Object
        Dim objProfilePSh               As Object
        Dim objProfComp                 As Object = Nothing
        Dim i As Integer
        Dim iPathCount As Integer

        'Get piping extrusion profile curve
        objExtrProfComp = objExtrude.Components(triProfile).Item(1)
        objProfilePSh = objExtrProfComp.Profile

        iPathCount = objProfilePSh.Components(triPath).Count

        For i = 1 To iPathCount
            'Get the Path of the piping profile
            objProfComp = objProfilePSh.Components(triPath).Item(i)
            ' Exit For leaves objProfComp on the first qualifying path, but if no path qualifies
            ' it still holds the last path examined.
            If objProfComp.Construction <> triConstructionGeometry And objProfComp.Construction <> triInfiniteConstruction And objProfComp.Construction <> triReferencePath Then Exit For
        Next

        ' objProfComp is Nothing only when the profile has no paths at all.
        If objProfComp Is Nothing Then Exit Sub
        ' The test is repeated so that the last path is rejected when the loop ran out without
        ' finding a qualifying one.
        If objProfComp.Construction <> triConstructionGeometry And objProfComp.Construction <> triInfiniteConstruction And objProfComp.Construction <> triReferencePath Then

            Dim iCurveCount As Integer = objProfComp.Curves().Count
            For i = 1 To iCurveCount
                ' Only arc curves change. With iDir of 1 the values stay the same, and with -1
                ' they are negated, so two calls with -1 cancel out.
                If objProfComp.Curves().Item(i).Type = triArc Then
                    ' iDir è lo stato della direzione: -1 oppure 1
                    objProfComp.Variable(9, i).Value = objProfComp.Variable(9, i).Value * iDir
                End If
            Next

        End If

    End Sub

    ' 6c) getHCordOfArc
    Public Function getHCordOfArc(objExtrude As Object) As Double

        Dim objExtrProfComp         As Object
        Dim objProfilePSh           As Object
        Dim objProfComp             As Object = Nothing
        Dim i As Integer
        Dim iPathCount As Integer
        Dim resultAlt As Double

        'Get Extrusion profile
        objExtrProfComp = objExtrude.Components(triProfile).Item(1)
        objProfilePSh = objExtrProfComp.Profile

        iPathCount = objProfilePSh.Components(triPath).Count

        For i = 1 To iPathCount
            'Get Path of the profile
            objProfComp = objProfilePSh.Components(triPath).Item(i)
            If objProfComp.Construction <> triConstructionGeometry And objProfComp.Construction <> triInfiniteConstruction And objProfComp.Construction <> triReferencePath Then Exit For
        Next

        If objProfComp Is Nothing Then
        Else
            If objProfComp.Construction <> triConstructionGeometry And objProfComp.Construction <> triInfiniteConstruction And objProfComp.Construction <> triReferencePath Then


                ' Only the first arc is used, and any later arcs are ignored.
                For i = 1 To objProfComp.Curves().Count
                    If objProfComp.Curves().Item(i).Type = triArc Then
                        Dim ril As Double
                        ril = objProfComp.Variable(9, i).Value
                        ' For example, Variable(2) of -5 and Variable(9) of -1 give 5 times -1,
                        ' which is -5.
                        resultAlt = CDbl(Math.Abs(objProfComp.Variable(2, i).Value)) * ril
                        Exit For
                    End If
                Next

            End If
        End If

        ' The result stays 0 when no qualifying path or no arc is found.
        getHCordOfArc = resultAlt
    End Function

#End Region

End Module
