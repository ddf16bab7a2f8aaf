' Rebuilds the cross-section sketch of an extrusion as an angle-shaped panel profile.
' createPanelAngleProfile clears every path from the extrusion's first profile and draws one
' closed five-segment outline from dblL and dblH. It then ties that outline's path variables to
' expressions over the parent's L, H, L1 and H1 parameters. iType picks between two outlines, and
' bReversed picks which set of expressions is bound.
Imports JalsarioMain.Utility
Imports System.Windows.Forms.Form
Imports JalsarioMain
Imports GARDENIASafeLib.SafeOperations
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Math
Imports System.Collections.Generic
Imports IronCADCOMInterop
Imports JalsarioMain.Model
Imports CX_ICAOCommon.JalsaRioEnums

Partial Module GenShapes
	Public Sub createPanelAngleProfile(ByVal objExtrude As Object, ByVal iType As Integer,ByVal dblH As Double, ByVal dblL As Double, ByVal bReversed As Boolean)
		Dim objProf, objPath

		objProf = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1).Profile
		If objProf.Components(EyeShapeComponentTypes.triPath).Count > 0 Then
			' The loop bound is read once, and Item(1) is removed on each pass, so every existing
			' path goes; without this the new outline would sit beside the old ones.
			For e As Integer = 1 To objProf.Components(EyeShapeComponentTypes.triPath).Count
				objPath = objProf.Components(EyeShapeComponentTypes.triPath).Item(1)
				objProf.Components(EyeShapeComponentTypes.triPath).Remove(objPath)
			Next
		End If

		' Type 0 cuts one corner: with L=100 and H=60 the points run (0,0), (100,0), (100,60),
		' (50,60), (0,30) and back to the start.
		If iType = 0 Then
			objPath = objProf.Components(EyeShapeComponentTypes.triPath).Add
			objPath.SetStartPoint(0, 0)
			objPath.AddLineTo(dblL, 0)
			objPath.AddLineTo(dblL, dblH)
            objPath.AddLineTo(dblL / 2, dblH)
			objPath.AddLineTo(0, dblH / 2)
			objPath.AddLineTo(0, 0)
            ' bReversed leaves the drawn points unchanged and only alters which variables get the
            ' L1 and H1 terms.
            If Not bReversed Then
                objPath.Variable(1, 1).Expression = "Parent\Params\L"
                objPath.Variable(1, 2).Expression = "Parent\Params\L"
                objPath.Variable(2, 2).Expression = "Parent\Params\H"
                objPath.Variable(1, 3).Expression = "Parent\Params\L - Parent\Params\L1"
                objPath.Variable(2, 3).Expression = "Parent\Params\H"
                objPath.Variable(2, 4).Expression = "Parent\Params\H1"
            Else
                objPath.Variable(1, 1).Expression = "Parent\Params\L"
                objPath.Variable(1, 2).Expression = "Parent\Params\L"
                objPath.Variable(2, 2).Expression = "Parent\Params\H1"

                objPath.Variable(1, 3).Expression = "Parent\Params\L1"
                objPath.Variable(2, 3).Expression = "Parent\Params\H"
                objPath.Variable(2, 4).Expression = "Parent\Params\H"
            End If
        Else
			' Any other iType keeps a full rectangle but adds a vertex on the right edge at half
			' height: with L=100 and H=60 that vertex is (100,30), and the H1 or H-H1 expression
			' can later move it.
			objPath = objProf.Components(EyeShapeComponentTypes.triPath).Add
			objPath.SetStartPoint(0, 0)
			objPath.AddLineTo(dblL, 0)
			objPath.AddLineTo(dblL, dblH / 2)
			objPath.AddLineTo(dblL, dblH)
			objPath.AddLineTo(0, dblH)
			objPath.AddLineTo(0, 0)
            If Not bReversed Then
                objPath.Variable(1, 1).Expression = "Parent\Params\L"
                objPath.Variable(1, 2).Expression = "Parent\Params\L"
                objPath.Variable(2, 2).Expression = "Parent\Params\H1"
                objPath.Variable(1, 3).Expression = "Parent\Params\L1"
                objPath.Variable(2, 3).Expression = "Parent\Params\H"
                objPath.Variable(2, 4).Expression = "Parent\Params\H"
            Else
                objPath.Variable(1, 1).Expression = "Parent\Params\L1"
                objPath.Variable(1, 2).Expression = "Parent\Params\L"
                objPath.Variable(2, 2).Expression = "Parent\Params\H - Parent\Params\H1"
                objPath.Variable(1, 3).Expression = "Parent\Params\L"
                objPath.Variable(2, 3).Expression = "Parent\Params\H"
                objPath.Variable(2, 4).Expression = "Parent\Params\H"
            End If
        End If
	End Sub

End Module
