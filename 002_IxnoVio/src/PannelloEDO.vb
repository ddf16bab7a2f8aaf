' Draws panel information over IronCAD parts when they are hot-drawn, acting as an extension data
' object that the host calls through its render and persistence interfaces; of the render
' callbacks, only OnHotDraw adds drawing of its own. When no more elements are selected than a
' limit read from the registry, OnHotDraw reads the body's bounding box and composes the element's
' anchor and global transforms. It then projects chosen box points to the screen and draws the
' shape path ID, name and material, the L, S and H dimension labels, the border and cover face
' markers and a grain-direction arrow. The private helpers supply these values from the element's
' attribute sets and parameters. Failures in the marker and dimension steps are caught locally so
' later steps still run, while any other failure silently ends the overlay; the persistence
' members carry no data.
Option Explicit On
Imports System.Runtime.InteropServices
Imports interop
Imports interop.ICApiIronCAD
Imports System.Drawing
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Registers the class for COM under this ProgId and fixed GUID; ClassInterfaceType.None exposes no
''' generated class interface, so the host reaches the object only through the IronCAD interfaces it
''' implements.
''' </summary>
<ProgId("IxnoVio.PannelloEDO"), Guid("fde656f8-a1ad-47e9-a373-ee8cffbde742"), ClassInterface(ClassInterfaceType.None)> _
Public Class PannelloEDO
    Implements ICApiIronCAD.IZExtensionDataObject, ICApiIronCAD.IZEDORenderCallback, ICApiIronCAD.IPersistStream

    ''' <summary>
    ''' The three identity properties return fixed strings to the host through IZExtensionDataObject
    ''' and hold no state.
    ''' </summary>
    Public ReadOnly Property Description() As String Implements ICApiIronCAD.IZExtensionDataObject.Description
        Get
            Return "EDO for JalsarioEng Panel"
        End Get

    End Property

    Public ReadOnly Property Developer() As String Implements ICApiIronCAD.IZExtensionDataObject.Developer
        Get
            Return "Prirevo Srl"
        End Get

    End Property

    Public ReadOnly Property Name() As String Implements ICApiIronCAD.IZExtensionDataObject.Name
        Get
            Return "PanelloEDO"
        End Get

    End Property


    ''' <summary>
    ''' Nothing is prepared here; the object keeps no fields, so every draw call recomputes
    ''' everything from the element passed in.
    ''' </summary>
    Public Sub OnInitialized(ByVal piElement As ICApiIronCAD.IZElement) Implements ICApiIronCAD.IZExtensionDataObject.OnInitialized

        'This event is called after the associate CZDataObject has properties defined when it is added to an element
        'or when the IronCAD application is opened and elements with this CZDataObject are found

    End Sub


    Public Sub OnLoadCompleted(ByVal piElement As ICApiIronCAD.IZElement) Implements ICApiIronCAD.IZExtensionDataObject.OnLoadCompleted

        'This event is called after the IronCAD application has finished loading elements and properties.

    End Sub


    ''' <summary>
    ''' Clears the override flag, so the host's normal drawing of the part is left in place.
    ''' </summary>
    Public Sub OnDraw(ByVal piElement As ICApiIronCAD.IZElement, ByVal piRender As ICApiIronCAD.CZRender, ByRef pvbOverride As Boolean) Implements ICApiIronCAD.IZEDORenderCallback.OnDraw
        'This event is called whenever IronCAD draws the part to render shared properties, such as color, texture, lights, shadows, etc. that is used in resolving the part.
        'These shared properties are general properties that can be inheritedfrom other elements such as the
        'general properties of the assembly.

        'Set the pvbOverride parameter to True to prevent IronCAD from drawing the part.
        pvbOverride = False

    End Sub

    ''' <summary>
    ''' Both GetClassID implementations leave pClassID as received; the private GetClassID1 below
    ''' satisfies the IPersistStream declaration of the same member.
    ''' </summary>
    Public Sub GetClassID(ByRef pClassID As System.Guid) Implements ICApiIronCAD.IPersist.GetClassID

        'Ignore this method.

    End Sub

    Private Sub GetClassID1(ByRef pClassID As System.Guid) Implements ICApiIronCAD.IPersistStream.GetClassID
        'Ignore this method.

    End Sub

    ''' <summary>
    ''' Reports no size: pcbSize is returned exactly as the host passed it.
    ''' </summary>
    Public Sub GetSizeMax(ByRef pcbSize As ICApiIronCAD._ULARGE_INTEGER) Implements ICApiIronCAD.IPersistStream.GetSizeMax

        'Ignore this method.

    End Sub

    Public Sub IsDirty() Implements ICApiIronCAD.IPersistStream.IsDirty

        'Ignore this method.

    End Sub

    ''' <summary>
    ''' No data is read: the method only releases the runtime callable wrapper's reference to the
    ''' stream, so pstm must not be used from .NET after this call.
    ''' </summary>
    Public Sub Load(ByVal pstm As ICApiIronCAD.IStream) Implements ICApiIronCAD.IPersistStream.Load

        'When the associated IronCAD elements are saved to disk, the Save method is called.
        'The pstm parameter references the stream object.  Within the Save method, call the
        'pstm.CopyTo method to save the properties defined in your IZExtensionDataObject.  If
        'you define more than one data object within you IZExtensionDataObject, call the
        'IZSerializer.Save method and use the pstm parameter for the stream parameter.

        'The Load method is the inverse of the Save method and must restore the data objecexts
        'defined in IZExtensionDataObject using the pstm parameter.  Any objects defined in
        'IZExtensionDataObject that support serialazation (such as UserPropertyMgr, AttbuteMgr,
        'or CoordinateOrientation objects) can be restored by calling the
        'IZSerializer.Load method and using the pstm parameter for the stream value.

        Marshal.ReleaseComObject(pstm)
    End Sub

    ''' <summary>
    ''' As in Load, nothing is written and fClearDirty is not looked at; the call only releases the
    ''' stream wrapper, so no EDO data is written.
    ''' </summary>
    Public Sub Save(ByVal pstm As ICApiIronCAD.IStream, ByVal fClearDirty As Integer) Implements ICApiIronCAD.IPersistStream.Save

        'When the IronCAD application is saving elements to a file, the Save method will be called
        'for elements that have an IZExtensionDataObject (i.e., This EDO)
        'associated with them.  This method is called with the stream to store any data
        'define within this IZExtensionDataObject.  If there is no data to store for this element,
        'set the piStream parameter to nothing.
        'See IPersistStream::Save for the definition of this method and dirty flag (fCleanDirty).

        Marshal.ReleaseComObject(pstm)

    End Sub

    ''' <summary>
    ''' Draws nothing and leaves pvbOverride as the host passed it.
    ''' </summary>
    Public Sub OnDrawAccessories(ByVal piElement As ICApiIronCAD.IZElement, ByVal piRender As interop.ICApiIronCAD.CZRender, ByRef pvbOverride As Boolean) Implements ICApiIronCAD.IZEDORenderCallback.OnDrawAccessories
        'This event is called whenever IronCAD is needs to draw selected or highlighted part.
        'This is used to create special "temporary" graphic that are displayed when a part
        'or subpart is selected.
        'Set the pvbOverride parameter to True to prevent IronCAD from drawing the part.
    End Sub

    ''' <summary>
    ''' All drawing happens in screen space: each 3D point is taken from the bounding box or a face,
    ''' moved into global coordinates, and then turned into pixel coordinates with XformWorldToView
    ''' for the 2D draw calls. The steps run in a fixed order: selection limit, transform, border
    ''' marker, cover triad, text block, the three dimensions and the grain arrow. Later steps reuse
    ''' cZMathPt, oOrigMath, vaBBox and the iXHelp variables, so no step may move above the
    ''' bounding-box read.
    ''' </summary>
    Public Sub OnHotDraw(ByVal piElement As ICApiIronCAD.IZElement, ByVal piRender As interop.ICApiIronCAD.CZRender, ByRef pvbOverride As Boolean) Implements ICApiIronCAD.IZEDORenderCallback.OnHotDraw
        'Gestisce il disegno OnHotDraw
        'Bottom, basso, in GLOBAL

        Try
            'Numero geometrico Due Punti minimo e massimo
            Dim cPart As ICApiIronCAD.IZPart
            Dim oIZBody As ICApiIronCAD.IZBody

            Dim cZMathPt As ICApiIronCAD.ZMathPoint
            Dim dXMinGlobal As Double, dYMinGlobal As Double, dZMinGlobal As Double
            Dim dXOrigine As Double, dYOrigine As Double, dZOrigine As Double
            Dim IZElemSystem As ICApiIronCAD.IZElement
            ' Holds six values from the body's bounding box: indices 0 to 2 are read as one
            ' corner's X, Y and Z and indices 3 to 5 as the opposite corner's, so the extents are
            ' 3 minus 0, 4 minus 1 and 5 minus 2.
            Dim vaBBox As Object = Nothing

            ' Scales the font size and the text line spacing; at a factor of 1.5 the font is 30
            ' and the name and material lines sit 30 and 60 pixels below the ID.
            Dim dScaleF As Double = piElement.Application.GlobalDPIScalingFactor

            Dim piZSD As ICApiIronCAD.IZSceneDoc = piElement.Application.ActiveDoc
            Dim piZSM = piZSD.SelectionMgr
            ' The selection is read only so its size can be compared with the configured limit.
            Dim vaArray = piZSM.GetSelectedElements

            Dim iMaxPan As Integer
            Dim iBorderRef, iCoverRef As Integer 'Id Face Border 
            Dim piElemZ As ICApiIronCAD.IZSceneElement

            ' The limit defaults to 5; with the default and six elements selected, the method
            ' returns before drawing anything.
            iMaxPan = GetInfoForSelectedPanels()
            If vaArray.length > iMaxPan Then Exit Sub

            ' The same element is viewed as an IZSceneElement to reach its transforms; piElemZ is
            ' later reassigned to the element whose parameters are read.
            piElemZ = piElement

            Dim oOrigMath As ICApiIronCAD.ZMathMatrix
            oOrigMath = piElemZ.GetAnchorTransform()
            oOrigMath.GetTranslation(dXOrigine, dYOrigine, dZOrigine)

            ' After MultiplyBy, oOrigMath combines the anchor transform with the element's
            ' transform to global. It is reused to carry every bounding-box point into global
            ' space, so it must be composed before any of the point transforms below.
            oOrigMath.MultiplyBy(piElemZ.GetTransformToGlobal())
            oOrigMath.GetTranslation(dXMinGlobal, dYMinGlobal, dZMinGlobal)

            Dim piZUtility As ICApiIronCAD.IZMathUtility = piElement.Application
            cZMathPt = piZUtility.CreateMathPoint(vaBBox)
            cPart = piElement
            ' The bounding box and the face IDs used by both markers come from this body, so a
            ' failure here ends the whole overlay through the outer Catch.
            oIZBody = cPart.GetBody(True)
            vaBBox = oIZBody.GetBoundingBox


            '-------------------------------------------------------
            'BorderRef
            '-------------------------------------------------------

            iBorderRef = GetBorderRef(piElement)

            Try

                ' The border marker reads IDBorderRef, which names an attribute set Border_<n>
                ' whose IDFaceIndex gives a face ID. The marker is drawn only when that ID is
                ' among the body's current face IDs, so an index that no longer matches a face
                ' draws nothing. A ref of 0, which is also the result when no panel set exists,
                ' skips the step.
                If iBorderRef > 0 Then
                    Dim cIZFace As ICApiIronCAD.IZBodyFace = oIZBody
                    Dim cIZEdge As ICApiIronCAD.IZBodyEdge = oIZBody
                    Dim iFaceSelect As Integer = GetBorderFaceID(piElement, iBorderRef)
                    Dim iFaceSubID = 0
                    Dim vFaceIds = oIZBody.GetFaceIds()
                    '--------------------------------------------------------                   
                    For iTel As Integer = 0 To vFaceIds.length - 1
                        If vFaceIds(iTel) = iFaceSelect Then
                            iFaceSubID = iFaceSelect
                            Exit For
                        End If
                    Next
                    '----------------------------------------------------------
                    'Calcolo punto centro Faccia e normale
                    If iFaceSubID > 0 Then
                        Dim piPosizioneZ As ICApiIronCAD.ZMathPoint = Nothing
                        Dim piVZ As ICApiIronCAD.ZMathVector = Nothing
                        ' GetFaceMidInfo returns a point on the face and its normal in body
                        ' coordinates; the border marker uses only the point.
                        cIZFace.GetFaceMidInfo(iFaceSubID, piPosizioneZ, piVZ)
                        Dim aPt(2) As Double
                        aPt(0) = piPosizioneZ.X
                        aPt(1) = piPosizioneZ.Y
                        aPt(2) = piPosizioneZ.Z

                        Dim dXMinLoc As Double, dYMinLoc As Double, dZMinLoc As Double
                        Dim oBorderRefImg = My.Resources.BorderRef
                        ' The resource bitmap is converted to an OLE picture so that its GDI
                        ' handle can be passed to DrawBitmap2D.
                        Dim cImage As stdole.IPictureDisp = ConvertImage.Convert(oBorderRefImg)
                        Dim iHandleBitmap As Long = cImage.Handle
                        Dim cElemZ As ICApiIronCAD.IZSceneElement = piElement
                        Dim oOrigMath2 As ICApiIronCAD.ZMathMatrix = New ICApiIronCAD.ZMathMatrix
                        ' Unlike the bounding-box points, the face point is moved with the
                        ' element's global transform alone, without the anchor transform held in
                        ' oOrigMath.
                        oOrigMath2.SetTranslation(piPosizioneZ.X, piPosizioneZ.Y, piPosizioneZ.Z)
                        oOrigMath2.MultiplyBy(cElemZ.GetTransformToGlobal())
                        oOrigMath2.GetTranslation(dXMinLoc, dYMinLoc, dZMinLoc)
                        Dim iXToView As Long, iYToView As Long
                        piRender.XformWorldToView(dXMinLoc, dYMinLoc, dZMinLoc, iXToView, iYToView)
                        ' Places the bitmap relative to the projected face point, using fixed
                        ' pixel offsets and the bitmap's own width and height, and passes
                        ' Color.Black as an ARGB value.
                        piRender.DrawBitmap2D(iHandleBitmap, iXToView - 7, iYToView - 8, iXToView + oBorderRefImg.Width, iYToView - oBorderRefImg.Height, Drawing.Color.Black.ToArgb)

                    End If

                End If

            Catch ex As Exception

            End Try


            '-------------------------------------------------------
            'CoverRef
            '-------------------------------------------------------

            iCoverRef = GetCoverRef(piElement)

            Try

                ' The cover marker looks up the attribute set Cover_<IDCoverRef minus 1>, so a
                ' stored ref of 1 reads Cover_0, while border refs are used unchanged; a ref of 0
                ' or less skips the step.
                If iCoverRef > 0 Then
                    Dim cIZFace As ICApiIronCAD.IZBodyFace = oIZBody
                    Dim cIZEdge As ICApiIronCAD.IZBodyEdge = oIZBody
                    Dim iFaceSelect As Integer = GetCoverFaceID(piElement, iCoverRef - 1)
                    Dim iFaceSubID = 0
                    Dim vFaceIds = oIZBody.GetFaceIds()
                    '--------------------------------------------------------

                    For iTel As Integer = 0 To vFaceIds.length - 1
                        If vFaceIds(iTel) = iFaceSelect Then
                            iFaceSubID = iFaceSelect
                            Exit For
                        End If
                    Next
                    '----------------------------------------------------------
                    'Calcolo punto centro Faccia e normale
                    If iFaceSubID > 0 Then
                        Dim piPosizioneZ As ICApiIronCAD.ZMathPoint = Nothing
                        Dim piVZ As ICApiIronCAD.ZMathVector = Nothing
                        cIZFace.GetFaceMidInfo(iFaceSubID, piPosizioneZ, piVZ)

                        Dim elemZ As ICApiIronCAD.IZSceneElement = piElement
                        Dim iScaleView As Double = piZSD.WindowMgr.ActivePane.Camera.Scale

                        ' aPtc is left at zero, so pt is the origin and norm is the +Z axis; the
                        ' matrix maps that frame onto the face mid point and normal, so the
                        ' triad's Z axis stands along the face normal.
                        Dim aPtc(3), aNorm(3) As Double
                        aNorm(0) = 0 : aNorm(1) = 0 : aNorm(2) = 1
                        Dim pt As ZMathPoint = piZUtility.CreateMathPoint(aPtc) ' uso (0,0,0) 
                        Dim norm As ZMathVector = piZUtility.CreateMathVector(aNorm)
                        Dim mat As IZMathMatrix = piZUtility.CreateMathMatrixTransformPointVectorTo(pt, norm, piPosizioneZ, piVZ)

                        ' Axis lengths are in pixels, so the triad keeps its screen size at any
                        ' zoom: Z is 50 pixels long, solid blue and 3 wide, X is turned off with
                        ' zero length, and Y stays on at 22.
                        Dim coordIndex As ICApiIronCAD.IZCoordinateStyle = piRender.CreateCoordinateStyle
                        coordIndex.AxisLengthInPixelUnit = True ' set units to pixels
                        coordIndex.SetAxisLength(eZXYZType.Z_X, 0)
                        coordIndex.SetAxisLength(eZXYZType.Z_Y, 22) ' not used                      
                        coordIndex.SetAxisLength(eZXYZType.Z_Z, 50)
                        coordIndex.SetLineStyle(eZXYZType.Z_Z, RGB(0, 0, 255), eZLinePattern.Z_SOLID, eZLineHiddenType.Z_SHOW_HIDDEN_LINES, 3)
                        coordIndex(eZXYZType.Z_X) = False
                        coordIndex(eZXYZType.Z_Y) = True
                        coordIndex(eZXYZType.Z_Z) = True
                        piRender.DrawCoordindate(mat, coordIndex)

                    End If

                End If

            Catch ex As Exception

            End Try


            ' The text block is centred between the projections of two opposite box corners, (min
            ' X, min Y, max Z) and (max X, max Y, min Z), which falls near the centre of the box
            ' on screen.
            cZMathPt.X = vaBBox(0)
            cZMathPt.Y = vaBBox(1)
            cZMathPt.Z = vaBBox(5)
            cZMathPt.TransformBy(oOrigMath)
            Dim iXHelp As Long, iYHelp As Long
            Dim iXHelp1 As Long, iYHelp1 As Long, iXHelp2 As Long, iYHelp2 As Long, iXMed As Long, iYMed As Long

            piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
            iYHelp2 = iYHelp
            iXHelp2 = iXHelp


            cZMathPt.X = vaBBox(3)
            cZMathPt.Y = vaBBox(4)
            cZMathPt.Z = vaBBox(2)
            cZMathPt.TransformBy(oOrigMath)

            piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
            ' Averaging integer screen coordinates with / gives a Double, which is rounded half to
            ' even when stored in a Long: (101 + 300) / 2 = 200.5 becomes 200.
            iXMed = (iXHelp2 + iXHelp1) / 2
            iYMed = (iYHelp2 + iYHelp1) / 2
            Dim iXHelpS As Long = iXMed, iYHelpS As Long = iYMed
            '----------------------------------------------------------
            Dim sImp As String = "X : " & vaBBox(0) & " Y: " & vaBBox(1) & " Z: " & vaBBox(2)
            Dim sImp1 As String = "X : " & vaBBox(3) & " Y: " & vaBBox(4) & " Z: " & vaBBox(5)
            ' The ID line is drawn with the last text-style flag set; the name and material lines
            ' below clear it.
            piRender.SetTextStyle("Arial", 20 * dScaleF, False, True)

            Dim strPathIDSystem As String = GetShapePathSystemID(piElement)
            piRender.DrawTextString2D(strPathIDSystem, Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.Red.ToArgb, 0, 0)


            piRender.SetTextStyle("Arial", 20 * dScaleF, False, False)
            ' Name and material are stacked 20 and 40 scaled pixels under the ID, all at the same
            ' X.
            piRender.DrawTextString2D(piElement.Name, Convert.ToInt32(iXMed), Convert.ToInt32(iYMed + 20 * dScaleF), Drawing.Color.DarkSlateBlue.ToArgb, 0, 0)

            Dim sMaterial As String = GetMaterial(piElement)
            piRender.DrawTextString2D(sMaterial, Convert.ToInt32(iXMed), Convert.ToInt32(iYMed + 40 * dScaleF), Drawing.Color.DarkBlue.ToArgb, 0, 0)

            ' Generic panels keep their parameters on the element itself. For other panels the
            ' parameters are read from the first child, and the dimension values come from the
            ' bounding box instead of the parameters.
            Dim bGen As Boolean = IsGenericPanel(piElement)
            If bGen Then
                IZElemSystem = piElement
            Else
                IZElemSystem = piElement.GetFirstChild
            End If

            piElemZ = IZElemSystem
            ' If a named parameter cannot be read, that label's Catch skips only that label; a
            ' failure in reading ParameterMgr itself ends the overlay through the outer Catch.
            Dim izParmMgr As ICApiIronCAD.ZParameterMgr = piElemZ.ParameterMgr
            Dim izparam As ICApiIronCAD.IZParameter
            ''LUNGHEZZA
            Try
                ' L is shown as locked, in brackets and with the text-style flag set, when its
                ' notes start with @ or it has an expression, except when the expression starts
                ' with Sizebox. For example, notes @x with no expression lock it, while the
                ' expression Sizebox.L does not.
                izparam = izParmMgr.GetParameterByName("L")
                Dim bLock As Boolean = False
                If Left(izparam.Notes, 1) = "@" Or izparam.Expression <> "" Then
                    If Not izparam.Expression.StartsWith("Sizebox") Then bLock = True
                End If
                '-------------------------
                cZMathPt.X = vaBBox(0)
                cZMathPt.Y = vaBBox(1)
                cZMathPt.Z = vaBBox(2)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp

                cZMathPt.X = vaBBox(3)
                cZMathPt.Y = vaBBox(1)
                cZMathPt.Z = vaBBox(5)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
                iXMed = (iXHelp2 + iXHelp1) / 2
                iYMed = (iYHelp2 + iYHelp1) / 2
                Dim iXLine As Long = iXMed, iYLine As Long = iYMed
                Dim dDimension As Double = 0
                If bGen Then
                    dDimension = izparam.Value * 1000
                Else
                    ' For a non-generic panel, L is the Z extent times 1000, so a box from Z 0.1
                    ' to Z 0.7 gives 600, which is then rounded to two decimals for display.
                    dDimension = Math.Abs(vaBBox(5) - vaBBox(2)) * 1000
                End If
                piRender.SetTextStyle("Arial", 20 * dScaleF, False, bLock)
                If bLock Then piRender.DrawTextString2D("[L= " & Math.Round(dDimension, 2) & "]", Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.DarkOrange.ToArgb, 0, 0) Else piRender.DrawTextString2D("L= " & Math.Round(dDimension, 2), Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.DarkOrange.ToArgb, 0, 0)

            Catch ex As Exception
            End Try

            ''LARGHEZZA

            Try
                ' S uses a looser lock rule than L and H: any @ note or any expression, including
                ' one that starts with Sizebox, locks it.
                izparam = izParmMgr.GetParameterByName("S")
                Dim bLock As Boolean = False
                If Left(izparam.Notes, 1) = "@" Or izparam.Expression <> "" Then
                    bLock = True
                End If

                ' S is placed at the midpoint of the X edge at minimum Y and minimum Z; for a
                ' non-generic panel, S is the X extent times 1000.
                cZMathPt.X = vaBBox(0)
                cZMathPt.Y = vaBBox(1)
                cZMathPt.Z = vaBBox(2)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp

                cZMathPt.X = vaBBox(3)
                cZMathPt.Y = vaBBox(1)
                cZMathPt.Z = vaBBox(2)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
                iXMed = (iXHelp2 + iXHelp1) / 2
                iYMed = (iYHelp2 + iYHelp1) / 2
                piRender.SetTextStyle("Arial", 20 * dScaleF, False, bLock)
                Dim dDimension As Double = 0
                If bGen Then
                    dDimension = izparam.Value * 1000
                Else
                    dDimension = Math.Abs(vaBBox(3) - vaBBox(0)) * 1000
                End If
                If bLock Then piRender.DrawTextString2D("[S= " & Math.Round(dDimension, 2) & "]", Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.Blue.ToArgb, 0, 0) Else piRender.DrawTextString2D("S= " & Math.Round(dDimension, 2), Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.Blue.ToArgb, 0, 0)

            Catch ex As Exception
            End Try
            ''HEZZA
            Try
                ' H follows the same lock rule as L. Its label sits at the midpoint of the Y edge
                ' at minimum X and minimum Z, and for a non-generic panel H is the Y extent times
                ' 1000, so Y from 0 to 0.018 gives 18.
                izparam = izParmMgr.GetParameterByName("H")
                Dim bLock As Boolean = False
                If Left(izparam.Notes, 1) = "@" Or izparam.Expression <> "" Then
                    If Not izparam.Expression.StartsWith("Sizebox") Then bLock = True
                End If

                cZMathPt.X = vaBBox(0)
                cZMathPt.Y = vaBBox(1)
                cZMathPt.Z = vaBBox(2)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp

                cZMathPt.X = vaBBox(0)
                cZMathPt.Y = vaBBox(4)
                cZMathPt.Z = vaBBox(2)
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
                iXMed = (iXHelp2 + iXHelp1) / 2
                iYMed = (iYHelp2 + iYHelp1) / 2
                Dim iXLine1 As Long = iXMed, iYLine1 As Long = iYMed

                Dim dDimension As Double = 0
                If bGen Then
                    dDimension = izparam.Value * 1000
                Else
                    dDimension = Math.Abs(vaBBox(4) - vaBBox(1)) * 1000
                End If
                piRender.SetTextStyle("Arial", 20 * dScaleF, False, bLock)
                If bLock Then piRender.DrawTextString2D("[H= " & Math.Round(dDimension, 2) & "]", Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.Green.ToArgb, 0, 0) Else piRender.DrawTextString2D("H= " & Math.Round(dDimension, 2), Convert.ToInt32(iXMed), Convert.ToInt32(iYMed), Drawing.Color.Green.ToArgb, 0, 0)

            Catch ex As Exception
            End Try


            ' Each array holds one screen segment as x1, y1, x2, y2 for DrawPolyLine2D: aLineS0 is
            ' the shaft, and aLineS1 and aLineS2 are the strokes at its two ends. For a direction
            ' value other than 1 or 2 the arrays keep their zero entries.
            Dim aLineS0(3) As Integer, aLineS1(3) As Integer, aLineS2(3) As Integer

            Dim ptZ1 As ZMathPoint = New ICApiIronCAD.ZMathPoint
            Dim ptZ2 As ZMathPoint = New ICApiIronCAD.ZMathPoint
            Dim ptZ3 As ZMathPoint = New ICApiIronCAD.ZMathPoint

            '-----------------------------------
            Dim iGrainDirection = GetSensoVena(piElement)

            ' Direction 2 draws the arrow along the box Z axis through the box centre. ptZ1 is the
            ' centre, and ptZ2 and ptZ3 are the centres of the faces at minimum and maximum Z. The
            ' shaft joins the midpoints from the centre to each face, so it covers the middle
            ' half: Z from 0 to 0.8 gives a shaft from 0.2 to 0.6.
            If iGrainDirection = 2 Then
                '-------
                ptZ1.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ1.Y = (vaBBox(1) + vaBBox(4)) / 2
                ptZ1.Z = (vaBBox(2) + vaBBox(5)) / 2
                '----------
                ptZ2.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ2.Y = (vaBBox(1) + vaBBox(4)) / 2
                ptZ2.Z = (vaBBox(2) + vaBBox(2)) / 2
                '---------------------
                ptZ3.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ3.Y = (vaBBox(1) + vaBBox(4)) / 2
                ptZ3.Z = (vaBBox(5) + vaBBox(5)) / 2

                cZMathPt.X = (ptZ1.X + ptZ2.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ2.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ2.Z) / 2
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS0(0) = Convert.ToInt32(iXHelp2)
                aLineS0(1) = Convert.ToInt32(iYHelp2)

                cZMathPt.X = (ptZ1.X + ptZ3.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ3.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ3.Z) / 2
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
                aLineS0(2) = Convert.ToInt32(iXHelp1)
                aLineS0(3) = Convert.ToInt32(iYHelp1)
                '----------
                cZMathPt.X = (ptZ1.X + ptZ2.X) / 2 + 0.003
                cZMathPt.Y = (ptZ1.Y + ptZ2.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ2.Z) / 2 + 0.008

                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS1(0) = aLineS0(0)
                aLineS1(1) = aLineS0(1)
                aLineS1(2) = iXHelp2
                aLineS1(3) = iYHelp2
                '-------------------------------------------------------------------------------------

                cZMathPt.X = (ptZ1.X + ptZ3.X) / 2 - 0.003
                cZMathPt.Y = (ptZ1.Y + ptZ3.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ3.Z) / 2 - 0.008
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS2(0) = aLineS0(2)
                aLineS2(1) = aLineS0(3)
                aLineS2(2) = iXHelp2
                aLineS2(3) = iYHelp2

            ElseIf iGrainDirection = 1 Then
                '-------
                ptZ1.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ1.Y = (vaBBox(1) + vaBBox(4)) / 2
                ptZ1.Z = (vaBBox(2) + vaBBox(5)) / 2
                '----------
                ptZ2.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ2.Y = (vaBBox(1) + vaBBox(1)) / 2
                ptZ2.Z = (vaBBox(2) + vaBBox(5)) / 2
                '---------------------
                ptZ3.X = (vaBBox(0) + vaBBox(3)) / 2
                ptZ3.Y = (vaBBox(4) + vaBBox(4)) / 2
                ptZ3.Z = (vaBBox(2) + vaBBox(5)) / 2

                cZMathPt.X = (ptZ1.X + ptZ2.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ2.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ2.Z) / 2
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS0(0) = Convert.ToInt32(iXHelp2)
                aLineS0(1) = Convert.ToInt32(iYHelp2)

                cZMathPt.X = (ptZ1.X + ptZ3.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ3.Y) / 2
                cZMathPt.Z = (ptZ1.Z + ptZ3.Z) / 2
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp1, iYHelp1)
                aLineS0(2) = Convert.ToInt32(iXHelp1)
                aLineS0(3) = Convert.ToInt32(iYHelp1)
                '------------------------------------------------------
                cZMathPt.X = (ptZ1.X + ptZ2.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ2.Y) / 2 + 0.008
                cZMathPt.Z = (ptZ1.Z + ptZ2.Z) / 2 + 0.003
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS1(0) = aLineS0(0)
                aLineS1(1) = aLineS0(1)
                aLineS1(2) = iXHelp2
                aLineS1(3) = iYHelp2
                '-------------------------------------------------------------------------------------------

                cZMathPt.X = (ptZ1.X + ptZ3.X) / 2
                cZMathPt.Y = (ptZ1.Y + ptZ3.Y) / 2 - 0.008
                cZMathPt.Z = (ptZ1.Z + ptZ3.Z) / 2 - 0.003
                cZMathPt.TransformBy(oOrigMath)
                piRender.XformWorldToView(cZMathPt.X, cZMathPt.Y, cZMathPt.Z, iXHelp, iYHelp)
                iYHelp2 = iYHelp
                iXHelp2 = iXHelp
                aLineS2(0) = aLineS0(2)
                aLineS2(1) = aLineS0(3)
                aLineS2(2) = iXHelp2
                aLineS2(3) = iYHelp2
                '---------------------------

            End If
            ' The three segments share one solid yellow style that also shows hidden lines, set
            ' once before they are drawn.
            piRender.SetLineStyle(Drawing.Color.Yellow.ToArgb, eZLinePattern.Z_SOLID, eZLineHiddenType.Z_SHOW_HIDDEN_LINES)
            piRender.DrawPolyLine2D(aLineS0)
            piRender.DrawPolyLine2D(aLineS1)
            piRender.DrawPolyLine2D(aLineS2)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds a bracketed path of numeric system IDs: the element's SystemName with Shape removed,
    ''' prefixed by up to two ancestors whose stripped names parse with Val to a positive number.
    ''' Shape12 under Shape3 under Shape7 gives [7.3.12]. An ancestor whose stripped name does not
    ''' start with digits stops the walk, so Shape12 under a parent named Group1 gives [12].
    ''' </summary>
    Private Function GetShapePathSystemID(ByVal cIZElement As ICApiIronCAD.IZElement) As String

        Dim strPathSystemID As String = cIZElement.SystemName.Replace("Shape", "")
        Try
            Dim cIZTmpElement As ICApiIronCAD.IZElement = cIZElement
            Dim iTmpfigure As Integer = 0
            For iCount As Integer = 1 To 2
                cIZTmpElement = cIZTmpElement.GetParent()
                If Not cIZTmpElement Is Nothing Then
                    iTmpfigure = Val(cIZTmpElement.SystemName.Replace("Shape", ""))

                    If iTmpfigure > 0 Then
                        strPathSystemID = iTmpfigure & "." & strPathSystemID
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next

            ' The brackets are added only when the walk finishes; an exception skips them and the
            ' bare ID is returned.
            strPathSystemID = "[" + strPathSystemID + "]"

        Catch ex As Exception

        End Try

        Return strPathSystemID

    End Function

    ''' <summary>
    ''' Reads IDBorderRef from the set without suffix and, if that set is absent, from the Generic
    ''' set; the Curved set is not consulted. With neither set the function ends without a Return
    ''' and yields the Integer default 0, which OnHotDraw treats as no marker. An exception while
    ''' reading or converting moves on to the next set.
    ''' </summary>
    Private Function GetBorderRef(ByVal cIZelem As ICApiIronCAD.IZElement) As Integer

        If cIZelem IsNot Nothing Then
            Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
            Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
            cIZAttrMgr = cIZelem.AttributeMgr
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                If cIZAttrSet IsNot Nothing Then
                    Return GetAttrib(cIZAttrSet, "IDBorderRef")
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
                If cIZAttrSet IsNot Nothing Then
                    Return GetAttrib(cIZAttrSet, "IDBorderRef")
                End If
            Catch ex As Exception

            End Try

        End If

    End Function

    ''' <summary>
    ''' Uses the same lookup as GetBorderRef, but for IDCoverRef; OnHotDraw subtracts 1 from the
    ''' result before building the Cover_ set name.
    ''' </summary>
    Private Function GetCoverRef(ByVal cIZelem As ICApiIronCAD.IZElement) As Integer

        If cIZelem IsNot Nothing Then
            Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
            Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
            cIZAttrMgr = cIZelem.AttributeMgr
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                If cIZAttrSet IsNot Nothing Then
                    Return GetAttrib(cIZAttrSet, "IDCoverRef")
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
                If cIZAttrSet IsNot Nothing Then
                    Return GetAttrib(cIZAttrSet, "IDCoverRef")
                End If
            Catch ex As Exception

            End Try

        End If

    End Function

    ''' <summary>
    ''' Looks up the set Border_&lt;iBorderID&gt;, such as Border_3, and returns its IDFaceIndex as
    ''' a face ID. A missing set, a missing attribute or a failed conversion gives 0, which the face
    ''' search in OnHotDraw treats as not found.
    ''' </summary>
    Private Function GetBorderFaceID(ByVal cIZelem As ICApiIronCAD.IZElement, ByVal iBorderID As Integer) As Integer

        Try

            If cIZelem IsNot Nothing Then
                Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
                Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
                cIZAttrMgr = cIZelem.AttributeMgr
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("Border_" & iBorderID)

                If cIZAttrSet IsNot Nothing Then
                    Dim iBorderFaceID As Integer = GetAttrib(cIZAttrSet, "IDFaceIndex")
                    Return iBorderFaceID

                End If
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Works like GetBorderFaceID, but with sets named Cover_&lt;iCoverID&gt;; the caller already
    ''' passes the reference minus 1.
    ''' </summary>
    Private Function GetCoverFaceID(ByVal cIZelem As ICApiIronCAD.IZElement, ByVal iCoverID As Integer) As Integer

        Try
            If cIZelem IsNot Nothing Then
                Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
                Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
                cIZAttrMgr = cIZelem.AttributeMgr
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("Cover_" & iCoverID)

                If cIZAttrSet IsNot Nothing Then
                    Dim iCoverFaceID As Integer = GetAttrib(cIZAttrSet, "IDFaceIndex")
                    Return iCoverFaceID
                End If
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns GrainDirection from the first panel set present, tried in a fixed order: no suffix,
    ''' then Curved, then Generic. OnHotDraw draws an arrow only for 1 or 2, and with no set the
    ''' result is 0.
    ''' </summary>
    Private Function GetSensoVena(ByVal cIZelem As ICApiIronCAD.IZElement) As Integer

        If cIZelem IsNot Nothing Then
            Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
            Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
            cIZAttrMgr = cIZelem.AttributeMgr
            Dim iDirVena As Integer = 0
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                If cIZAttrSet IsNot Nothing Then
                    iDirVena = GetAttrib(cIZAttrSet, "GrainDirection")
                    Return iDirVena
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloCurved")
                If cIZAttrSet IsNot Nothing Then
                    iDirVena = GetAttrib(cIZAttrSet, "GrainDirection")
                    Return iDirVena
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
                If cIZAttrSet IsNot Nothing Then
                    iDirVena = GetAttrib(cIZAttrSet, "GrainDirection")
                    Return iDirVena
                End If
            Catch ex As Exception

            End Try

        End If

    End Function

    ''' <summary>
    ''' Formats the material as Category - Name [Type] from the first panel set present, in the same
    ''' order as GetSensoVena, and replaces an empty category with the SN_STANDARD resource text.
    ''' With category Wood, name Oak and an empty type the result is Wood - Oak []; with no set the
    ''' empty string is returned.
    ''' </summary>
    Private Function GetMaterial(ByVal cIZelem As ICApiIronCAD.IZElement) As String

        Dim sMaterial As String = ""
        If cIZelem IsNot Nothing Then
            Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
            Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
            cIZAttrMgr = cIZelem.AttributeMgr
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanello")
                If cIZAttrSet IsNot Nothing Then

                    Dim sMatCategory As String = GetAttrib(cIZAttrSet, "MaterialCategory")
                    If sMatCategory = "" Then sMatCategory = My.Resources.SN_STANDARD
                    Dim sMatName As String = GetAttrib(cIZAttrSet, "Material")
                    Dim sMatType As String = GetAttrib(cIZAttrSet, "MaterialType")
                    sMaterial = sMatCategory & " - " & sMatName & " [" & sMatType & "]"
                    Return sMaterial
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloCurved")
                If cIZAttrSet IsNot Nothing Then

                    Dim sMatCategory As String = GetAttrib(cIZAttrSet, "MaterialCategory")
                    If sMatCategory = "" Then sMatCategory = My.Resources.SN_STANDARD
                    Dim sMatName As String = GetAttrib(cIZAttrSet, "Material")
                    Dim sMatType As String = GetAttrib(cIZAttrSet, "MaterialType")
                    sMaterial = sMatCategory & " - " & sMatName & " [" & sMatType & "]"
                    Return sMaterial
                End If
            Catch ex As Exception

            End Try
            Try
                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
                If cIZAttrSet IsNot Nothing Then

                    Dim sMatCategory As String = GetAttrib(cIZAttrSet, "MaterialCategory")
                    If sMatCategory = "" Then sMatCategory = My.Resources.SN_STANDARD
                    Dim sMatName As String = GetAttrib(cIZAttrSet, "Material")
                    Dim sMatType As String = GetAttrib(cIZAttrSet, "MaterialType")
                    sMaterial = sMatCategory & " - " & sMatName & " [" & sMatType & "]"
                    Return sMaterial
                End If
            Catch ex As Exception

            End Try

        End If

        Return sMaterial

    End Function

    ''' <summary>
    ''' Indexes the set by attribute name and returns the raw AttributeValue as an Object, or an
    ''' empty string when the indexer gives Nothing. Callers convert the result implicitly to
    ''' Integer or String, so an empty value expected as a number raises a conversion exception in
    ''' the caller's Catch.
    ''' </summary>
    Private Function GetAttrib(ByVal cIZAttrSet As ICApiIronCAD.IZAttributeSet, ByVal strName As String)
        Dim vValue As Object = ""
        Dim piAttr As ICApiIronCAD.IZAttribute = cIZAttrSet(strName)
        If piAttr IsNot Nothing Then
            vValue = piAttr.AttributeValue
        End If
        Return vValue
    End Function

    ''' <summary>
    ''' Returns True only when the Generic set exists; any exception while reading the attribute
    ''' manager counts as not generic.
    ''' </summary>
    Private Function IsGenericPanel(ByVal cIZelem As ICApiIronCAD.IZElement) As Boolean
        Dim bGen As Boolean = False
        Try
            If cIZelem IsNot Nothing Then
                Dim cIZAttrMgr As ICApiIronCAD.IZAttributeMgr
                Dim cIZAttrSet As ICApiIronCAD.IZAttributeSet
                cIZAttrMgr = cIZelem.AttributeMgr

                cIZAttrSet = cIZAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")

                If cIZAttrSet IsNot Nothing Then bGen = True

            End If
        Catch ex As Exception

        End Try

        Return bGen
    End Function

    ''' <summary>
    ''' Reads the selection limit from a value under a current-user registry key opened read-only.
    ''' The limit is 5 when the key or the value is absent, or when the value cannot be converted to
    ''' an Integer.
    ''' </summary>
    Private Function GetInfoForSelectedPanels() As Integer
        Dim iMax As Integer = 5
        Try
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\\Prirevo\\JalsarioEng\\")
            If regkey IsNot Nothing Then
                Dim oRegValue As Object = regkey.GetValue("InfoForSelectedPanels")
                ' The key is closed before the value is converted, so a failed conversion cannot
                ' leave it open.
                regkey.Close()
                If oRegValue IsNot Nothing Then
                    iMax = oRegValue
                    Return iMax
                End If
            End If
        Catch ex As Exception
            iMax = 5
        End Try

        Return iMax

    End Function
End Class
