Option Strict Off
Option Explicit On

Imports System.Math
Imports IronCADCOMInterop
Imports System.Collections.Generic

Partial Module GenShapes

    '------------------------------
    '-- riempie il Profilo ------
    '------------------------------
    Public Sub updatePanelFlatProfile(ByVal objIShape As Object, dblH As Double, dblS As Double, iLeftChamfer As Integer, iRightChamfer As Integer)
        'update Profile giusto anche con gli smussi di testata
        'inserisce nel profilo della forma 2D, i path che definiscono uno shape di pannello con profilo dritto.

        'dblH, dblS: valori interi (*) (!) da passare come variabili

        'iLeftChamfer, iRightChamfer: indica che esiste la smussatura sulla sinistra (iLeftChamfer=1) sull'estremità sinistra è lo spessore dello smusso ((*) variabile S - Spessore).
        'Faccia superiore e inferiore non collegate, collegate dallo smusso
        'Orientamento della figura dlla sinistra verso destra, parte con il lato inferiore.

        Dim objExtrude, objProfile, objOfPath As Object
        Dim lngR, lngC As Integer
        Dim i As Integer

        '========================================
        objExtrude = objIShape.Components(EyeShapeComponentTypes.triProfile).Item(1)
        objProfile = objExtrude.Profile
        '----------------------------
        'azzera path profilo
        '----------------------------
        If objProfile.Components(EyeShapeComponentTypes.triPath).Count > 0 Then
            ' Count is read once and Item(1) is removed on every pass, because each Remove shifts
            ' the remaining paths down one index.
            lngC = objProfile.Components(EyeShapeComponentTypes.triPath).Count
            For i = 1 To lngC
                objOfPath = objProfile.Components(EyeShapeComponentTypes.triPath).Item(1)
                objProfile.Components(EyeShapeComponentTypes.triPath).Remove(objOfPath)
            Next
        End If
        'add path
        objOfPath = objProfile.Components(EyeShapeComponentTypes.triPath).Add
        '----------------------------
        '-- Add new Geometry Objects
        '----------------------------
        '0  ,     0  ,    H  
        'S   ,     0  ,    H - S
        'S ,     S ,    H - S
        '0  ,     S ,    S
        '0  ,     0  ,    0

        'begin (0, 0)
        If iLeftChamfer = 0 Or iLeftChamfer = 1 Then
            ' Left chamfer: 0 gives a plain rectangle, 1 cuts the corner at (S,0), and any other
            ' value cuts the corner at (0,0), so the start moves up to (0,S). Example: H=100,
            ' S=10, left 1, right 0 gives (0,0), (10,10), (10,100), (0,100), (0,0).
            objOfPath.SetStartPoint(0, 0)
        Else
            objOfPath.SetStartPoint(0, dblS)
            ' Variable(1,n) and Variable(2,n) bind the x and y of point n (0 is the start) to the
            ' shape parameters, and coordinates left at 0 get no expression.
            objOfPath.Variable(2, 0).Expression = "Parent\Parent\shape1\Params\S "
        End If
        '(0, 5)
        If iLeftChamfer = 1 Then
            objOfPath.AddLineTo(dblS, dblS)
            objOfPath.Variable(1, 1).Expression = "Parent\Parent\shape1\Params\S "
            objOfPath.Variable(2, 1).Expression = "Parent\Parent\shape1\Params\S "
        Else
            objOfPath.AddLineTo(dblS, 0)
            objOfPath.Variable(1, 1).Expression = "Parent\Parent\shape1\Params\S "
        End If
        '(5, 13)
        If iRightChamfer = 0 Or iRightChamfer = 1 Then
            ' Right chamfer: 1 cuts the corner at (0,H), and any value other than 0 or 1 cuts the
            ' corner at (S,H).
            objOfPath.AddLineTo(dblS, dblH)
            objOfPath.Variable(1, 2).Expression = "Parent\Parent\shape1\Params\S "
            objOfPath.Variable(2, 2).Expression = "Parent\Parent\shape1\Params\H "
        Else
            objOfPath.AddLineTo(dblS, dblH - dblS)
            objOfPath.Variable(1, 2).Expression = "Parent\Parent\shape1\Params\S "
            objOfPath.Variable(2, 2).Expression = "Parent\Parent\shape1\Params\H - Parent\Parent\shape1\Params\S"
        End If

        '(5, 0)
        If iRightChamfer = 1 Then
            objOfPath.AddLineTo(0, dblH - dblS)
            objOfPath.Variable(2, 3).Expression = "Parent\Parent\shape1\Params\H - Parent\Parent\shape1\Params\S"
        Else
            objOfPath.AddLineTo(0, dblH)
            objOfPath.Variable(2, 3).Expression = "Parent\Parent\shape1\Params\H"
        End If

        '(0, 0)
        If iLeftChamfer = 0 Or iLeftChamfer = 1 Then
            ' This test must match the start point's test so the path closes where it began.
            objOfPath.AddLineTo(0, 0)
        Else
            objOfPath.AddLineTo(0, dblS)
            objOfPath.Variable(2, 4).Expression = "Parent\Parent\shape1\Params\S "
        End If
        '3D
        objIShape.update()

    End Sub

    '------------------------------
    '-- riempie il Profilo ------
    '------------------------------
    Public Sub createPanelCurvedProfile(ByVal objExtrude As Object, dblL As Double, dblS As Double, dblHc As Double, dAngle As Double, iDir As Integer)
        'inserisce nel profilo della forma 2D, i path che definiscono uno shape di pannello con profilo curvo.

        'dblL, dblS, dblHc: valori interi (*) (!) da passare come variabili
        'dAngle: valore incognito (!)

        'iDir=1: panello aperto verso sinistra
        'iDir=2: panello aperto verso destra
        'il profilo viene costruito sul piano frontale

        'Orientamento della figura dlla sinistra verso destra, parte con il lato inferiore.

        Dim objProfile, objOfPath As Object
        Dim lngR, lngC As Integer
        Dim i As Integer

        '========================================
        objProfile = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        ' In this method objOfPath holds the profile and objProfile the path being rebuilt.
        objOfPath = objProfile.Profile
        '----------------------------
        'azzera path profilo
        '----------------------------
        If objOfPath.Components(EyeShapeComponentTypes.triPath).Count > 0 Then
            lngC = objOfPath.Components(EyeShapeComponentTypes.triPath).Count
            For i = 1 To lngC
                objProfile = objOfPath.Components(EyeShapeComponentTypes.triPath).Item(1)
                objOfPath.Components(EyeShapeComponentTypes.triPath).Remove(objProfile)
            Next
        End If
        'add path
        objProfile = objOfPath.Components(EyeShapeComponentTypes.triPath).Add
        '----------------------------
        '-- Add new Geometry Objects
        '----------------------------

        objProfile.SetStartPoint(0, 0)
        ' dblL must be nonzero, since Double division by zero gives Infinity or NaN rather than an
        ' exception. Example: Hc=20, L=200, iDir=1 gives -0.1 here and +0.1 on the return arc.
        objProfile.AddArcTo(0, dblL, -dblHc / dblL * iDir)

        objProfile.AddLineTo((dblS * Cos(dAngle)), dblL + dblS * Sin(dAngle))
        objProfile.AddArcTo(dblS * Cos(dAngle) * iDir, -dblS * Sin(dAngle), dblHc / dblL * iDir)
        objProfile.AddLineTo(0, 0)

        ' Only points 2 and 3 get expressions. The y of point 2 uses parameter H where the literal
        ' used dblL, so the two agree only when dblL equals H.
        i = 2
        ' With dAngle 0 the expressions reduce to S, H and 0, since cos 0 = 1 and sin 0 = 0.
        If dAngle = 0 Then
            objProfile.Variable(1, i).Expression = "Parent\Parent\shape1\Params\S "
            objProfile.Variable(2, i).Expression = "Parent\Parent\shape1\Params\H"
        Else
            ' dAngle is written into the text as its current value, so the angle does not follow
            ' later parameter changes. Example: S=10, dAngle=0.5 (System.Math takes radians) gives
            ' x≈8.776 and y≈H+4.794.
            objProfile.Variable(1, i).Expression = "Parent\Parent\shape1\Params\S * COS(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") "
            objProfile.Variable(2, i).Expression = "Parent\Parent\shape1\Params\H + Parent\Parent\shape1\Params\S * SIN(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"

        End If
        i = 3
        If dAngle = 0 Then
            objProfile.Variable(1, i).Expression = "Parent\Parent\shape1\Params\S "
            objProfile.Variable(2, i).Expression = "0"
        Else

            objProfile.Variable(1, i).Expression = "Parent\Parent\shape1\Params\S * COS(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") "
            objProfile.Variable(2, i).Expression = "-Parent\Parent\shape1\Params\S * SIN(" & dAngle.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") "
        End If

    End Sub


End Module
