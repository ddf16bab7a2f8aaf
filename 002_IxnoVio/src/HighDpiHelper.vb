' Scales the images of WinForms and Infragistics controls to match the screen DPI, using 96 DPI as
' the 1.0 baseline. The public entry points read the scale once, from the container's horizontal
' DPI, and do nothing when it is within 0.001 of 1. AdjustControlImagesDpiScale walks the control
' tree and applies a type-specific resize to each control it recognises. Bitmaps are redrawn by
' ScaleImage, while ImageList, tree, strip and drop-down image sizes are resized by changing their
' size properties.
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports System.Drawing.Drawing2D

Module HighDpiHelper
    Public Sub AdjustControlImagesDpiScale(container As Control)
        ' Set globally on every call, before any scaling, so Infragistics controls are limited to
        ' system-aware DPI handling.
        DpiUtilities.MaxInfragisticsDpiAwareness = InfragisticsDpiAwareness.SystemAware
        Dim dpiScale As Single = GetDpiScale(container).Value
        If CloseToOne(dpiScale) Then Exit Sub
        AdjustControlImagesDpiScale(container.Controls, dpiScale)
    End Sub

    ''' <summary>
    ''' Unlike GetDpiScale, this reports the X and Y scales separately and applies no near-one
    ''' check, so at 96 DPI both come back as 1.
    ''' </summary>
    Public Sub GetCurrentDpiScale(container As Control, ByRef Xscale As Single, ByRef Yscale As Single)
        Using g As Graphics = container.CreateGraphics()
            Xscale = g.DpiX / 96
            Yscale = g.DpiY / 96
        End Using
    End Sub

    Public Sub AdjustImageListToDpiScale(container As Control, cImageList As ImageList)
        Dim dpiScale As Single = GetDpiScale(container).Value
        If CloseToOne(dpiScale) Then Exit Sub
        ' The Single products are converted back to Integer, so 16x16 at 144 DPI (scale 1.5)
        ' becomes 24x24.
        cImageList.ImageSize = New Size(cImageList.ImageSize.Width * dpiScale, cImageList.ImageSize.Height * dpiScale)
    End Sub

    ''' <summary>
    ''' Returns the given size unchanged at about 100% scaling, otherwise the size scaled and
    ''' rounded by ScaleSize.
    ''' </summary>
    Public Function GetIconSizeRespectDpiScale(container As Control, cSize As Size) As Size
        Dim dpiScale As Single = GetDpiScale(container).Value
        If CloseToOne(dpiScale) Then
            Return cSize
        End If
        Dim ret As Size = ScaleSize(cSize, dpiScale)
        Return ret
    End Function

#Region "Private functions"

    Private Function ScaleSize(size As Size, scale As Single) As Size
        ' CInt rounds half to even, so 15 at scale 1.5 gives 22.5, which becomes 22, while 16 at
        ' 1.25 gives exactly 20.
        Return New Size(CInt(size.Width * scale), CInt(size.Height * scale))
    End Function

    ''' <summary>
    ''' The Lazy is created and read at once by every caller, so the graphics object is always
    ''' created. Only DpiX is used: 144 DPI gives 1.5.
    ''' </summary>
    Private Function GetDpiScale(control As Control) As Lazy(Of Single)
        Return New Lazy(Of Single)(
               Function()
                   Using g As Graphics = control.CreateGraphics()
                       Return g.DpiX / 96
                   End Using
               End Function)
    End Function

    Private Function CloseToOne(dpiScale As Single) As Boolean
        Const epsilon As Double = 0.001
        Return Math.Abs(dpiScale - 1) < epsilon
    End Function

    ''' <summary>
    ''' Returns a new bitmap and leaves the source image untouched. The caller assigns the bitmap to
    ''' the control.
    ''' </summary>
    Private Function ScaleImage(image As Image, dpiScale As Single) As Image
        Dim scaledSize As Size = ScaleSize(image.Size, dpiScale)

        Dim bmp = New Bitmap(scaledSize.Width, scaledSize.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            Dim s = InterpolationMode.HighQualityBicubic
            ' At 2x and above, nearest-neighbour copies whole pixels instead of blending them, so
            ' edges are not blurred. Below 2x, bicubic smoothing is used.
            If dpiScale >= 2 Then s = s.NearestNeighbor
            g.InterpolationMode = s
            g.DrawImage(image, New Rectangle(New Point(), scaledSize))
        End Using
        Return bmp
    End Function

    Private Sub AdjustButtonImageDpiScale(button As ButtonBase, dpiScale As Single)
        Dim currentImage As Image = button.Image
        If currentImage Is Nothing Then Exit Sub
        button.Image = ScaleImage(currentImage, dpiScale)
    End Sub

    Private Sub AdjustControlImagesDpiScale(controls As Control.ControlCollection, dpiScale As Single)
        ' Each type test has its own Try, so an exception in one branch falls through to the later
        ' tests and finally to the recursion. A control that matches a type hits Continue For, so
        ' its children are never visited. Only unmatched controls are searched recursively.
        For Each control As Control In controls
            ' bypassa qualsiasi controllo che non supportiamo
            Try 'ButtonBase
                Dim button = TryCast(control, ButtonBase)
                If button IsNot Nothing Then
                    AdjustButtonImageDpiScale(button, dpiScale)
                    Continue For
                End If
            Catch ex As Exception
            End Try

            Try 'PictureBox
                Dim pictureBox = TryCast(control, PictureBox)
                If pictureBox IsNot Nothing Then
                    AdjustPictureBoxDpiScale(pictureBox, dpiScale)
                    Continue For
                End If
            Catch ex As Exception
            End Try

            Try 'UltraTree
                Dim uTree As UltraTree = TryCast(control, UltraTree)
                If uTree IsNot Nothing Then
                    uTree.LeftImagesSize = New Size(
                    CInt(uTree.LeftImagesSize.Width * dpiScale),
                    CInt(uTree.LeftImagesSize.Height * dpiScale))
                    uTree.Override.ItemHeight = -1
                    Continue For
                End If
            Catch ex As Exception
            End Try

            Try 'ToolStrip
                Dim cToolStrip As ToolStrip = TryCast(control, ToolStrip)
                If cToolStrip IsNot Nothing Then
                    cToolStrip.AutoSize = False
                    cToolStrip.ImageScalingSize = New Size(
                        CInt(cToolStrip.ImageScalingSize.Width * dpiScale),
                        CInt(cToolStrip.ImageScalingSize.Height * dpiScale))
                    ' Turning AutoSize on lets the strip resize once for the enlarged images.
                    ' Turning it off again keeps that size fixed afterwards.
                    cToolStrip.AutoSize = True
                    cToolStrip.AutoSize = False
                    Continue For
                End If
            Catch ex As Exception
            End Try

            Try 'UltraDropDownButton
                Dim uDropDownButton As UltraDropDownButton = TryCast(control, UltraDropDownButton)
                If uDropDownButton IsNot Nothing Then
                    uDropDownButton.ImageSize = New Size(
                        CInt(uDropDownButton.ImageSize.Width * dpiScale),
                        CInt(uDropDownButton.ImageSize.Height * dpiScale))
                    Continue For
                End If
            Catch ex As Exception
            End Try

            Try 'StatusStrip
                Dim cStatusStrip As StatusStrip = TryCast(control, StatusStrip)
                If cStatusStrip IsNot Nothing Then
                    cStatusStrip.AutoSize = False
                    cStatusStrip.ImageScalingSize = New Size(
                        CInt(cStatusStrip.ImageScalingSize.Width * dpiScale),
                        CInt(cStatusStrip.ImageScalingSize.Height * dpiScale))
                    cStatusStrip.AutoSize = True
                    cStatusStrip.AutoSize = False
                    Continue For
                End If
            Catch ex As Exception
            End Try

            AdjustControlImagesDpiScale(control.Controls, dpiScale)
        Next
    End Sub


    Private Sub AdjustPictureBoxDpiScale(pictureBox As PictureBox, dpiScale As Single)
        Dim currentImage = pictureBox.Image
        If currentImage Is Nothing Then Exit Sub
        ' Only images in CenterImage mode are redrawn larger. Pictures in every other size mode
        ' are left as they are.
        If pictureBox.SizeMode <> PictureBoxSizeMode.CenterImage Then Exit Sub
        pictureBox.Image = ScaleImage(pictureBox.Image, dpiScale)
    End Sub

#End Region

End Module
