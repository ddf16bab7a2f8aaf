' Adjusts the first real path inside the first profile of an IronCAD extrusion so its shape
' follows new parameters. Both routines find the first path that is not construction, infinite
' construction or reference geometry. They then edit that path's per-segment variables by segment
' index. The first routine resizes the arcs to a given ratio. The second places the straight
' segments from a length, a size and an angle, then binds segments 2 and 3 to parameter
' expressions.
Imports IronCADCOMInterop

Partial Module GenShapes

    ''' <summary>
    ''' Sets variable 9 of every arc segment to dblEllRatio, keeping whatever sign that variable
    ''' already had.
    ''' </summary>
    Public Sub updateCurvesofCurvedProfile(objExtrude As Object, dblEllRatio As Double)
        '-----------------------------------------------
        '          AGGIORMENTO DI UNA CURVA ELLITTICA
        '     ASPETTANDO UNA MODIFICA DI IRONCAD
        '-----------------------------------------------
        Dim objShape1, objProfile, objCurve
        Dim lngi As Integer, j As Integer
        '--------------------HO UN ELEMENTO CURVE DEL
        '        ---------------------PERCORSO CHE SI MODIFICA
        objShape1 = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        objProfile = objShape1.Profile
        '-----------------MI MUOVO SUI PERCORSI
        For lngi = 1 To objProfile.Components(EyeShapeComponentTypes.triPath).Count
            objCurve = objProfile.Components(EyeShapeComponentTypes.triPath).Item(lngi)
            If objCurve.Construction <> EyeScalarBTypes.triConstructionGeometry And _
            objCurve.Construction <> EyeScalarBTypes.triInfiniteConstruction And _
            objCurve.Construction <> EyeScalarBTypes.triReferencePath Then
                Exit For
            End If
        Next
        ' Reached only when the profile has no paths at all, since objCurve starts as Nothing.
        If objCurve Is Nothing Then Exit Sub
        If objCurve.Construction <> EyeScalarBTypes.triConstructionGeometry And _
       objCurve.Construction <> EyeScalarBTypes.triInfiniteConstruction And _
       objCurve.Construction <> EyeScalarBTypes.triReferencePath Then
            '----------------------------------MI MUOVO SULLE CURVE
            For j = 1 To objCurve.Curves.Count
                If objCurve.Curves.Item(j).Type = EyeCurveTypes.triArc Then
                    ' The sign is preserved, e.g. a current value of -0.4 with a ratio of 0.6
                    ' becomes -0.6.
                    If objCurve.Variable(9, j).Value < 0 Then
                        objCurve.Variable(9, j).Value = -dblEllRatio
                    Else
                        objCurve.Variable(9, j).Value = dblEllRatio
                    End If
                    ' The extrusion is rebuilt after each arc, so a path with three arcs triggers
                    ' three updates.
                    objExtrude.update()
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Writes numeric values on the first line segment and on the segment before the last line,
    ''' then expressions on segments 2 and 3. iDir only affects the horizontal value of the first
    ''' line, and this routine makes no update call on the extrusion.
    ''' </summary>
    Public Sub updateLinesofCurvedProfile(objExtrude As Object, dblL As Double, dblS As Double, dAngle As Double, iDir As Integer)
        '-----------------------------------------------
        '          AGGIORMENTO DI UNA CURVA ELLITTICA
        '     ASPETTANDO UNA MODIFICA DI IRONCAD
        '-----------------------------------------------
        Dim objShape1, objProfile, objCurve
        Dim lngi As Integer, j As Integer, lngTot As Integer
        '--------------------HO UN ELEMENTO CURVE DEL
        '        ---------------------PERCORSO CHE SI MODIFICA
        objShape1 = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        objProfile = objShape1.Profile
        '-----------------MI MUOVO SUI PERCORSI
        For lngi = 1 To objProfile.Components(EyeShapeComponentTypes.triPath).Count
            objCurve = objProfile.Components(EyeShapeComponentTypes.triPath).Item(lngi)
            If objCurve.Construction <> EyeScalarBTypes.triConstructionGeometry And _
            objCurve.Construction <> EyeScalarBTypes.triInfiniteConstruction And _
            objCurve.Construction <> EyeScalarBTypes.triReferencePath Then
                Exit For
            End If
        Next
        If objCurve Is Nothing Then Exit Sub
        If objCurve.Construction <> EyeScalarBTypes.triConstructionGeometry And _
       objCurve.Construction <> EyeScalarBTypes.triInfiniteConstruction And _
       objCurve.Construction <> EyeScalarBTypes.triReferencePath Then
            '----------------------------------MI MUOVO SULLE CURVE
            lngTot = objCurve.Curves.Count
            j = 1
            ' In the forward scan, the first line segment gets (S·cos·iDir, L + S·sin). With S=10,
            ' L=50, angle 0 and iDir=-1, that is (-10, 50).
            While j <= lngTot
                If objCurve.Curves.Item(j).Type = EyeCurveTypes.triLine Then
                    objCurve.Variable(1, j).Value = dblS * Math.Cos(dAngle) * iDir
                    objCurve.Variable(2, j).Value = dblL + dblS * Math.Sin(dAngle)
                    Exit While
                End If
                j = j + 1
            End While
            lngTot = objCurve.Curves.Count
            j = lngTot
            ' In the backward scan, the values go to the segment before the last line. For
            ' example, with lines at segments 1 and 4, segment 3 is written, and with S=10 and
            ' angle 0 it gets (10, 0).
            While j >= 1
                If objCurve.Curves.Item(j).Type = EyeCurveTypes.triLine Then
                    objCurve.Variable(1, j - 1).Value = dblS * Math.Cos(dAngle)
                    objCurve.Variable(2, j - 1).Value = -dblS * Math.Sin(dAngle)
                    Exit While
                End If
                j = j - 1
            End While
            ' Segments 2 and 3 are chosen by fixed index and are written after the numeric values.
            ' Their expressions refer to the S and H parameters of shape1, two parents up.
            j = 2
            ' A zero angle uses the reduced forms, since cos 0 = 1 and sin 0 = 0.
            If dAngle = 0 Then
                objCurve.Variable(1, j).Expression = "Parent\Parent\shape1\Params\S "
                objCurve.Variable(2, j).Expression = "Parent\Parent\shape1\Params\H"
            Else
                ' The angle is formatted with the invariant culture, so the expression always uses
                ' a dot as the decimal separator, e.g. 0.5 rather than 0,5.
                objCurve.Variable(1, j).Expression = "Parent\Parent\shape1\Params\S * COS(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")  "
                objCurve.Variable(2, j).Expression = "Parent\Parent\shape1\Params\H + Parent\Parent\shape1\Params\S * SIN(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
            End If
            j = 3
            If dAngle = 0 Then
                objCurve.Variable(1, j).Expression = "Parent\Parent\shape1\Params\S "
                objCurve.Variable(2, j).Expression = "0"
            Else
                objCurve.Variable(1, j).Expression = "Parent\Parent\shape1\Params\S * COS(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") "
                objCurve.Variable(2, j).Expression = "-Parent\Parent\shape1\Params\S * SIN(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") "
            End If
        End If
    End Sub

End Module
