' Loads image files with System.Drawing, builds a new image from them and writes it to another
' path: a copy with text drawn on it, a resized thumbnail, or a second image laid over the first.
' Each method returns True on success. On an exception it records the error in the shared SBErr
' field and returns False, so a caller tests the Boolean and then reads SBErr. Every Image, Bitmap
' and Graphics is disposed in a Finally block, so the files opened by Image.FromFile are released
' whether loading, drawing or saving fails.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace Common.Bus
Public Class SBGraphics
    Public SBErr As New SBErr

    ''' <summary>
    ''' The source is copied into a new bitmap of the same size and the text is drawn on that copy.
    ''' The result is saved to vDestImageNameWithpath without an explicit image format.
    ''' </summary>
    Public Function CreateImageWithText(ByVal SourceImageNameWithPath As String, ByVal vDestImageNameWithpath As String, ByVal vText As String, ByVal vTextColour As Brush, ByVal vCenterText As Boolean, ByVal vFont As Font, ByVal vTextTop As Long, ByVal vTextLeft As Long) As Boolean

        Dim mgGraph As Graphics = Nothing
        Dim miSourceImage As Image = Nothing
        Dim mbSuccess As Boolean = False
        Dim mStringFormat As New StringFormat
        Dim mNewImage As Bitmap = Nothing

        Try
            miSourceImage = System.Drawing.Image.FromFile(SourceImageNameWithPath)

            ' Graphics.FromImage throws on indexed-pixel images, so drawing goes onto a fresh
            ' bitmap rather than the loaded one. The fixed Format16bppRgb555 keeps no alpha
            ' channel.
            mNewImage = New Bitmap(miSourceImage.Width, miSourceImage.Height, System.Drawing.Imaging.PixelFormat.Format16bppRgb555)
            mgGraph = Graphics.FromImage(mNewImage)

            mgGraph.DrawImage(miSourceImage, 0, 0, miSourceImage.Width, miSourceImage.Height)

            ' When centering, x is half the image width and StringAlignment.Center puts the middle
            ' of the text there, so vTextLeft is ignored. For example, an 800-pixel-wide image
            ' centers the text on x = 400 at y = vTextTop.
            If vCenterText = True Then
                mStringFormat.Alignment = StringAlignment.Center
                mgGraph.DrawString(vText, vFont, vTextColour, miSourceImage.Width / 2, vTextTop, mStringFormat)
            Else
                mStringFormat.Alignment = StringAlignment.Near
                mgGraph.DrawString(vText, vFont, vTextColour, vTextLeft, vTextTop, mStringFormat)
            End If

            mNewImage.Save(vDestImageNameWithpath)

            ' Disposing here releases the lock on the source file at once. Clearing the references
            ' keeps the Finally block from disposing these objects a second time.
            mNewImage.Dispose()
            mgGraph.Dispose()
            miSourceImage.Dispose()

            mNewImage = Nothing
            mgGraph = Nothing
            miSourceImage = Nothing

            mbSuccess = True
        Catch ex As Exception
            SBErr.SetError(ex)
            mbSuccess = False
        Finally
            ' On the success path these references are already Nothing, so this cleanup only acts
            ' when an exception left objects open.
            If mgGraph IsNot Nothing Then mgGraph.Dispose()
            If mNewImage IsNot Nothing Then mNewImage.Dispose()
            If miSourceImage IsNot Nothing Then miSourceImage.Dispose()
        End Try

        Return mbSuccess

    End Function

    ''' <summary>
    ''' Resizes with Image.GetThumbnailImage and saves the result in the source's own RawFormat,
    ''' whatever extension the destination has. If both sizes are zero or negative, vWidth and
    ''' vHeight are passed through unchanged.
    ''' </summary>
    Public Function CreateThumbnailImage(ByVal SourceImageNameWithPath As String, ByVal vDestImageNameWithpath As String, ByVal vKeepAspectRatio As Boolean, ByVal vWidth As Integer, ByVal vHeight As Integer) As Boolean
        Dim imgSrcImage As System.Drawing.Image = Nothing
        Dim imgThumbnailImage As System.Drawing.Image = Nothing

        Dim mbSuccess As Boolean = False
        Dim datablockStruct As IntPtr
        datablockStruct = 0

        Try
            imgSrcImage = System.Drawing.Image.FromFile(SourceImageNameWithPath)

            If vKeepAspectRatio = True Then
                Dim mCalc As Double
                ' With vKeepAspectRatio, a positive vWidth takes precedence and the height is
                ' derived from it. For example, a 1600x1200 source with vWidth 400 gives mCalc = 4
                ' and vHeight = 300. The Double result is rounded when it is assigned to the
                ' Integer.
                If vWidth > 0 Then
                    mCalc = imgSrcImage.Width / vWidth
                    vHeight = imgSrcImage.Height / mCalc
                ElseIf vHeight > 0 Then
                    mCalc = imgSrcImage.Height / vHeight
                    vWidth = imgSrcImage.Width / mCalc
                End If
            End If

            ' The abort callback is Nothing and the callback data pointer stays zero, as
            ' GetThumbnailImage expects when no callback is used.
            imgThumbnailImage = imgSrcImage.GetThumbnailImage(vWidth, vHeight, Nothing, datablockStruct)
            imgThumbnailImage.Save(vDestImageNameWithpath, imgSrcImage.RawFormat)
            imgThumbnailImage.Dispose()
            imgThumbnailImage = Nothing

            mbSuccess = True
            mbSuccess = True
        Catch ex As Exception
            SBErr.SetError(ex)
            mbSuccess = False
        Finally
            If imgThumbnailImage IsNot Nothing Then imgThumbnailImage.Dispose()
            If imgSrcImage IsNot Nothing Then imgSrcImage.Dispose()
        End Try
        imgSrcImage = Nothing
        Return mbSuccess
    End Function

    ''' <summary>
    ''' Draws vSourceImage1 at full size, then vSourceImage2 at (vX, vY) at its own size, and saves
    ''' the result to vDestImage. The outer Try exists only for its Finally. The inner Try stores a
    ''' missing file as a general SBErr error with the exception text, and stores any other
    ''' exception through SBErr.SetError(ex).
    ''' </summary>
    Public Function MergeImage(ByVal vSourceImage1 As String, ByVal vSourceImage2 As String, ByVal vDestImage As String, ByVal vX As Integer, ByVal vY As Integer) As Boolean
        Dim miSG As Graphics = Nothing
        Dim mbSuccess As Boolean = True

        Dim mi1 As Image = Nothing
        Dim mi2 As Image = Nothing
        Dim miDest As Image = Nothing
        miSG = Nothing
        Try

            Try
                Dim mnHeight As Integer
                Dim mnWidth As Integer
                mi1 = System.Drawing.Image.FromFile(vSourceImage1)
                mi2 = System.Drawing.Image.FromFile(vSourceImage2)
                ' Graphics.FromImage throws for these pixel formats, so a blank RGB555 bitmap of
                ' the same size becomes the canvas. For any other format, a second copy of image 1
                ' is loaded to draw on.
                Select Case mi1.PixelFormat
                    Case Imaging.PixelFormat.Format1bppIndexed, Imaging.PixelFormat.Format4bppIndexed, Imaging.PixelFormat.Format8bppIndexed, Imaging.PixelFormat.Undefined, Imaging.PixelFormat.Undefined, Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppArgb1555
                        miDest = New Bitmap(mi1.Width, mi1.Height, System.Drawing.Imaging.PixelFormat.Format16bppRgb555)
                    Case Else
                        miDest = System.Drawing.Image.FromFile(vSourceImage1)
                End Select
                miSG = System.Drawing.Graphics.FromImage(miDest)
                mnWidth = miDest.Width
                mnHeight = miDest.Height
                ' The canvas has image 1's size in both branches, so image 1 fills it exactly.
                ' Image 2 is then drawn on top and clipped at the canvas edges.
                miSG.DrawImage(mi1, 0, 0, mnWidth, mnHeight)
                miSG.DrawImage(mi2, vX, vY)
                miSG.Save()
                ' The output takes image 1's file format from mi1.RawFormat, whatever extension
                ' vDestImage has.
                miDest.Save(vDestImage, mi1.RawFormat)
                miDest.Dispose()
                mi1.Dispose()
                mi2.Dispose()

            Catch oEx As IO.FileNotFoundException
                mbSuccess = False
                SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, oEx.ToString)
            Catch ex As Exception
                mbSuccess = False
                SBErr.SetError(ex)
            End Try
        Finally
            ' Releases every object still referenced, on the success path and the error path
            ' alike, so both source files are unlocked.
            If miSG IsNot Nothing Then miSG.Dispose()
            If miDest IsNot Nothing Then miDest.Dispose()
            If mi1 IsNot Nothing Then mi1.Dispose()
            If mi2 IsNot Nothing Then mi2.Dispose()
        End Try

        miDest = Nothing
        mi1 = Nothing
        mi2 = Nothing

        Return mbSuccess
    End Function

End Class
End Namespace
