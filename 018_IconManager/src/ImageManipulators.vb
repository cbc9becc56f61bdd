' Composes and resizes GDI+ bitmaps. CombineImages draws an image and an optional small indicator
' onto a background in place and returns that altered input, not a new bitmap. The two-argument
' CombineImages and CombineBitmaps both route to the four-argument CombineImages, and
' CombineBitmaps pins the indicator to the top-right corner. ResizeImage centres a source, aspect
' ratio kept, inside a new 32-bit ARGB bitmap of the target size. Both swallow exceptions and
' return Nothing on failure, so callers must check the result.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Module ImageManipulators

    ''' <summary>
    ''' Passes Nothing as the indicator through CombineBitmaps, so only the Image-over-Background
    ''' step runs and the corner has no effect.
    ''' </summary>
    Public Function CombineImages(Background As Bitmap, Image As Bitmap) As Bitmap
        Return CombineBitmaps(Background, Image, Nothing)
    End Function
    ''' <summary>
    ''' The canvas is the first non-null bitmap of Background and Image, and that same object is
    ''' returned after drawing. With only Indicator given, it comes back untouched; with all three
    ''' null, the result is Nothing.
    ''' </summary>
    Friend Function CombineImages(Background As Bitmap, Image As Bitmap, Indicator As Bitmap, Corner As IndicatorCorner) As Bitmap
        Try
            If Not Background Is Nothing Then
                Using g_Background As Graphics = Graphics.FromImage(Background)
                    If Not Image Is Nothing Then
                        ' Draws at the origin at native size, so an Image larger than Background
                        ' is clipped at Background's right and bottom edges.
                        g_Background.DrawImageUnscaled(Image, 0, 0)
                    End If
                    If Not Indicator Is Nothing Then
                        ' Image has already been drawn at this point, so reassigning it here
                        ' changes only the corner arithmetic below, never the drawing target.
                        If Image Is Nothing Then Image = Background
                        Select Case Corner
                            Case IndicatorCorner.BottomLeft
                                ' Corner offsets use Image's size (Background's when Image is absent); e.g. a 32x32
                                ' Image with a 10x10 Indicator puts BottomLeft at (0,22).
                                g_Background.DrawImageUnscaled(Indicator, 0, Image.Size.Height - Indicator.Size.Height)
                            ' BottomRight example: a 32x32 Image with a 10x10 Indicator places it
                            ' at (22,22).
                            Case IndicatorCorner.BottomRight
                                g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, Image.Size.Height - Indicator.Size.Height)
                            Case IndicatorCorner.TopLeft
                                g_Background.DrawImageUnscaled(Indicator, 0, 0)
                            Case IndicatorCorner.TopRight
                                g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, 0)
                            ' Any value outside the four named corners is placed like TopRight.
                            Case Else
                                g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, 0)
                        End Select
                    End If
                    ' The Graphics is disposed as the Using exits, and the caller receives the
                    ' same Background instance, now modified.
                    Return Background
                End Using
            Else
                ' Without a background, the caller's Image is itself drawn on and returned.
                If Not Image Is Nothing Then
                    Using g_Background As Graphics = Graphics.FromImage(Image)
                        If Not Indicator Is Nothing Then
                            Select Case Corner
                                Case IndicatorCorner.BottomLeft
                                    g_Background.DrawImageUnscaled(Indicator, 0, Image.Size.Height - Indicator.Size.Height)
                                Case IndicatorCorner.BottomRight
                                    g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, Image.Size.Height - Indicator.Size.Height)
                                Case IndicatorCorner.TopLeft
                                    g_Background.DrawImageUnscaled(Indicator, 0, 0)
                                Case IndicatorCorner.TopRight
                                    g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, 0)
                                Case Else
                                    g_Background.DrawImageUnscaled(Indicator, Image.Size.Width - Indicator.Size.Width, 0)
                            End Select
                        End If
                        Return Image
                    End Using
                Else
                    ' A lone indicator is returned as is, so no corner placement applies.
                    If Not Indicator Is Nothing Then
                        Return Indicator
                    Else
                        Return Nothing
                    End If
                End If
            End If
        Catch ex As System.Exception
        End Try
        ' Reached only after the Catch above has swallowed an exception, for example when
        ' Graphics.FromImage rejects an indexed-pixel bitmap.
        Return Nothing
    End Function
    ''' <summary>
    ''' Fixes the corner to TopRight, so callers of this form cannot choose another placement.
    ''' </summary>
    Friend Function CombineBitmaps(backgroundBitmap As Bitmap, imageBitmap As Bitmap, indicatorBitmap As Bitmap) As Bitmap
        Return CombineImages(backgroundBitmap, imageBitmap, indicatorBitmap, IndicatorCorner.TopRight)
    End Function


    ''' <summary>
    ''' Copies SourceImage into a new Bitmap first, so the disposal inside the other overload hits
    ''' the copy and leaves the caller's image usable.
    ''' </summary>
    Public Function ResizeImage(ByVal SourceImage As System.Drawing.Image, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As Bitmap
        Using bmSource As Bitmap = New Bitmap(SourceImage)
            Return ResizeImage(bmSource, TargetWidth, TargetHeight)
        End Using
    End Function
    ''' <summary>
    ''' Always disposes bmSource in the Finally block, even on success, so a caller passing a Bitmap
    ''' here must not use it afterwards. Returns Nothing if any step throws, for example when the
    ''' target size is not positive.
    ''' </summary>
    Public Function ResizeImage(ByVal bmSource As Bitmap, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As Bitmap
        Try
            Try
                Dim bmDest As Bitmap = New Bitmap(TargetWidth, TargetHeight, PixelFormat.Format32bppArgb)
                Dim nSourceAspectRatio As Double = bmSource.Width / bmSource.Height
                Dim nDestAspectRatio As Double = bmDest.Width / bmDest.Height
                Dim nDrawWidth As Integer = 0
                Dim nDrawHeight As Integer = 0
                Dim nLeft As Integer = 0
                Dim nTop As Integer = 0
                nDrawWidth = bmDest.Width
                nDrawHeight = bmDest.Height
                ' When the ratios are exactly equal, the draw rectangle stays the full canvas at
                ' (0,0).
                If nDestAspectRatio = nSourceAspectRatio Then
                ElseIf (nDestAspectRatio > nSourceAspectRatio) Then
                    ' The destination is relatively wider, so full height is kept and the image is
                    ' centred horizontally. Example: a 100x50 source (ratio 2.0) into 300x100
                    ' (ratio 3.0) gives width floor(2.0*100)=200 and left floor((300-200)/2)=50.
                    nDrawWidth = Convert.ToInt32(Math.Floor(nSourceAspectRatio * nDrawHeight))
                    nLeft = Convert.ToInt32(Math.Floor((bmDest.Width - nDrawWidth) / 2.0R))
                Else
                    ' The destination is relatively taller, so full width is kept and the image is
                    ' centred vertically. Example: a 100x50 source into 100x100 gives height
                    ' floor(0.5*100)=50 and top 25.
                    nDrawHeight = Convert.ToInt32(Math.Floor(1.0R / nSourceAspectRatio * nDrawWidth))
                    nTop = Convert.ToInt32(Math.Floor((bmDest.Height - nDrawHeight) / CDbl(2)))
                End If
                Using grDest As Graphics = Graphics.FromImage(bmDest)
                    With grDest
                        ' These high-quality compositing, bicubic and antialias settings favour
                        ' smooth scaling over speed. Margins outside the draw rectangle keep the
                        ' new bitmap's initial pixels.
                        .CompositingQuality = CompositingQuality.HighQuality
                        .InterpolationMode = InterpolationMode.HighQualityBicubic
                        .PixelOffsetMode = PixelOffsetMode.HighQuality
                        .SmoothingMode = SmoothingMode.AntiAlias
                        .CompositingMode = CompositingMode.SourceOver
                        .DrawImage(bmSource, nLeft, nTop, nDrawWidth, nDrawHeight)
                    End With
                End Using
                Return bmDest
            Catch ex As System.Exception
            End Try
        Finally
            ' Runs on every path, so the source is gone whether the resize succeeded or failed.
            bmSource.Dispose()
        End Try
        ' Reached only when the inner Catch has swallowed an exception.
        Return Nothing
    End Function
End Module
