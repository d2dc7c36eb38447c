' Adjusts colour in 32-bit ARGB bitmaps in place and opens a picture in an external editor, with
' small DataSet helpers alongside. The histogram builders walk each locked pixel buffer and add
' alpha-weighted counts per channel. AnalyzeHistogram trims those counts to the first and last
' bins that reach a noise threshold, and DoAutoLevel or DoAutoContrast then remaps every pixel
' using those bounds, so the auto routines run build, analyse, apply in that order. White balance,
' temperature and tint subtract per-channel offsets and clamp to 0..255. Option Compare Text makes
' string comparisons here case-insensitive, including the executable name check.
Option Compare Text

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports MySql.Data
Imports ICSharpCode
Imports System.Reflection

Imports Ionic.Zip
Imports Ionic.Zlib
Imports System.ComponentModel

Partial Module ImageFunctions

    ''' <summary>
    ''' Finds the program associated with .psd files. It creates an empty temporary file so the
    ''' shell lookup has a real file to inspect, then deletes it whatever the result.
    ''' </summary>
    Private Function FindExe() As String
        Dim res As Long
        ' The buffer is MAX_PATH characters of nulls, and FindExecutable fills it in place.
        Dim sPath As String = New String(Chr(0), 260)
        Dim FeedExe As String = GetSaveAppDir() & "\test.psd"
        Dim FileCull As IO.FileStream = IO.File.Create(FeedExe)
        FileCull.Close()
        Dim strNothing As String = String.Empty
        res = FindExecutable(FeedExe, strNothing, sPath)
        ' FindExecutable returns a value above 32 on success; any lower value is an error code, so
        ' the user is told no association exists.
        If res > 32 Then
        Else
            MsgBox(TRE("No association found!"))
        End If
        IO.File.Delete(FeedExe)
        ' Strips the unused null padding so the path can be passed to File.Exists and
        ' Path.GetFileName.
        Return sPath.Trim().Replace(Chr(0), "")
    End Function

    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled, because the function falls off its end;
    ''' IsProperPath then rejects that value.
    ''' </summary>
    Private Function BrouseExe() As String
        Dim [of] As New OpenFileDialog
        If [of].ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return [of].FileName
        End If
    End Function

    ''' <summary>
    ''' Accepts a path only if its file name is Photoshop.exe (case-insensitive under Option Compare
    ''' Text) and the file exists. Malformed paths that make Path.GetFileName throw are swallowed
    ''' and yield False.
    ''' </summary>
    Private Function IsProperPath(ByVal ExePath As String) As Boolean
        Try
            If Path.GetFileName(ExePath) = "Photoshop.exe" AndAlso IO.File.Exists(ExePath) Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tries three sources for the editor path in turn: the bare executable name, then the stored
    ''' registry setting, then the .psd file association, and finally asks the user to browse.
    ''' Returns False only when browsing also fails.
    ''' </summary>
    Public Function OpenPicInPhotoShop(ByVal picPath As String, Optional ByVal isMinimized As Boolean = False) As Boolean
        Dim proc As New Process
        Try
            ' The bare name works only if Process.Start can resolve it, for example through the
            ' PATH or App Paths. Otherwise Start throws and control drops to the fallback below.
            proc.StartInfo.FileName = "Photoshop.exe"
            ' The picture path is wrapped in quotes so paths containing spaces reach the editor as
            ' a single argument.
            proc.StartInfo.Arguments = String.Format("""{0}""", picPath)
            If isMinimized Then proc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            proc.Start()
            Return True
        Catch ex As Exception

        End Try
        ' Reads the path cached by an earlier successful lookup from the VB application settings
        ' store, or an empty string on first use.
        Dim psPath As String = GetSetting("CalvezaPro", "Config", "PhotoShopExePath", "")
        If Not IsProperPath(psPath) Then
            psPath = FindExe()
            If Not IsProperPath(psPath) Then
                MsgBox(TRE("Please show in Browser the Path to Photoshop.exe file"))
                psPath = BrouseExe()
                If Not IsProperPath(psPath) Then
                    MsgBox(TRE("Could not find Photoshop.exe file"))
                    Return False
                End If
            End If
            ' Only a path that passed IsProperPath is saved, so the stored setting lets later
            ' calls skip the association lookup and the dialog.
            SaveSetting("CalvezaPro", "Config", "PhotoShopExePath", psPath)
        End If
        proc.StartInfo.FileName = psPath
        proc.StartInfo.Arguments = String.Format("""{0}""", picPath)
        If isMinimized Then proc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
        proc.Start()
        Return True
    End Function

    ''' <summary>
    ''' Adds into the caller's arrays without clearing them, so each must have at least 256 entries
    ''' and should start at zero. A Nothing bitmap leaves them unchanged.
    ''' </summary>
    Public Sub CreateHistograms(ByVal mImg As Bitmap, ByRef HistR() As Double, ByRef HistG() As Double, ByRef HistB() As Double)
        Dim i, j As Integer
        Dim R, G, B, A As Integer

        If mImg Is Nothing Then Exit Sub

        ' LockBits converts any source format to 32bpp ARGB, so every pixel below is exactly four
        ' bytes.
        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

        ' Despite its name, this holds only the padding bytes at the end of each row. It is
        ' skipped after the inner loop has already advanced 4 bytes per pixel.
        Dim stride As Integer = srcData.Stride - mImg.Width * 4 '+++ 28.05.2014
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                ' Format32bppArgb is stored little-endian, so the bytes in memory run blue, green,
                ' red, alpha.
                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)
                A = Marshal.ReadByte(Scan0, 3)

                ' Each pixel adds A/255 rather than 1: an opaque pixel counts 1, a
                ' half-transparent one (A=128) about 0.5, and a fully transparent one 0.
                HistR(R) += (1 * A) / 255
                HistG(G) += (1 * A) / 255
                HistB(B) += (1 * A) / 255

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)

    End Sub

    ''' <summary>
    ''' Same pass as the three-channel overload, plus a brightness histogram. HistExp also needs 256
    ''' entries.
    ''' </summary>
    Public Sub CreateHistograms(ByVal mImg As Bitmap, ByRef HistR() As Double, ByRef HistG() As Double, ByRef HistB() As Double, ByRef HistExp() As Double)
        Dim i, j As Integer
        Dim R, G, B, A As Integer
        Dim Exp As Integer

        If mImg Is Nothing Then Exit Sub

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4 '+++ 28.05.2014
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)
                A = Marshal.ReadByte(Scan0, 3)

                HistR(R) += (1 * A) / 255
                HistG(G) += (1 * A) / 255
                HistB(B) += (1 * A) / 255

                ' The average is a Double rounded on assignment to Integer. For example,
                ' (10+11+13)/3 = 11.33 gives bin 11; the result never exceeds 255.
                Exp = (R + G + B) / 3
                HistExp(Exp) += (1 * A) / 255

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)

    End Sub

    ''' <summary>
    ''' Folds each channel around the midpoint so bins count distance from mid-grey: values 127 and
    ''' 128 land in bin 0, and 0 and 255 land in bin 127. The arrays therefore need 128 entries and
    ''' are added to, not reset.
    ''' </summary>
    Public Sub CreateContrastHistograms(ByVal mImg As Bitmap, ByRef HistR() As Double, ByRef HistG() As Double, ByRef HistB() As Double)
        Dim i, j As Integer
        Dim R, G, B, A As Integer

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4 '+++ 28.05.2014
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)
                A = Marshal.ReadByte(Scan0, 3)

                ' Example: R=100 goes to bin 127-100=27, and R=200 goes to bin 200-128=72.
                If R <= 127 Then
                    HistR(127 - R) += (1 * A) / 255
                Else
                    HistR(R - 128) += (1 * A) / 255
                End If

                If G <= 127 Then
                    HistG(127 - G) += (1 * A) / 255
                Else
                    HistG(G - 128) += (1 * A) / 255
                End If

                If B <= 127 Then
                    HistB(127 - B) += (1 * A) / 255
                Else
                    HistB(B - 128) += (1 * A) / 255
                End If

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)

    End Sub

    ''' <summary>
    ''' The bitmap's pixel data is modified in place: each channel is stretched so its clipped
    ''' darkest and brightest levels become 0 and 255.
    ''' </summary>
    Public Sub AutoLevels(ByRef mImg As Bitmap)
        Dim mMinQuant As Long
        Dim minR, maxR, minG, maxG, minB, maxB As Integer
        Dim HistR(255) As Double, HistG(255) As Double, HistB(255) As Double

        If mImg IsNot Nothing Then
            ' The noise threshold is 0.05% of the pixel count, so a 2000x1000 image ignores bins
            ' whose weighted count is below 1000 when finding the bounds.
            mMinQuant = 0.0005 * mImg.Width * mImg.Height
        End If

        CreateHistograms(mImg, HistR, HistG, HistB)

        AnalyzeHistogram(HistR, mMinQuant, minR, maxR)
        AnalyzeHistogram(HistG, mMinQuant, minG, maxG)
        AnalyzeHistogram(HistB, mMinQuant, minB, maxB)

        ' The bounds for each channel are independent, so stretching can also shift the colour
        ' balance.
        DoAutoLevel(mImg, minR, maxR, minG, maxG, minB, maxB)

    End Sub

    ''' <summary>
    ''' Builds the histograms on a reduced copy so wide images are analysed faster, but applies the
    ''' levels to the full-size bitmap.
    ''' </summary>
    Public Sub AutoLevels_M(ByRef mImg As Bitmap)
        Dim mMinQuant As Long
        Dim minR, maxR, minG, maxG, minB, maxB As Integer
        Dim HistR(255) As Double, HistG(255) As Double, HistB(255) As Double

        Dim K As Double
        Dim NH, NW As Integer
        Dim SBitmap As Bitmap
        ' K scales the width down to 1000. For a 4000x3000 image, K=4 and the thumbnail is
        ' 1000x750, keeping the aspect ratio. GetThumbnailImage takes width then height, which is
        ' the order NH and NW are passed.
        If mImg.Width > 1000 Then
            K = mImg.Width / 1000
            NH = mImg.Width / K
            NW = mImg.Height / K
            SBitmap = mImg.GetThumbnailImage(NH, NW, Nothing, Nothing)
        Else
            SBitmap = mImg.Clone
        End If

        ' The threshold is taken from the reduced copy's size, so it stays proportional to the
        ' pixels actually counted.
        mMinQuant = 0.0005 * SBitmap.Width * SBitmap.Height


        CreateHistograms(SBitmap, HistR, HistG, HistB)

        AnalyzeHistogram(HistR, mMinQuant, minR, maxR)
        AnalyzeHistogram(HistG, mMinQuant, minG, maxG)
        AnalyzeHistogram(HistB, mMinQuant, minB, maxB)

        DoAutoLevel(mImg, minR, maxR, minG, maxG, minB, maxB)

        SBitmap.Dispose()
        SBitmap = Nothing
        ' The temporary copy is disposed before the forced collection, so its unmanaged GDI+
        ' memory is released promptly.
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Returns the first and last bins whose weight is at least minQuant. If no bin reaches it,
    ''' neither ByRef output is written and the caller's previous values remain. The Long threshold
    ''' from the callers is narrowed to Integer on the way in.
    ''' </summary>
    Public Sub AnalyzeHistogram(ByVal Histogram() As Double, ByVal minQuant As Integer, ByRef MinColVal As Integer, ByRef MaxColVal As Integer)
        Dim i As Integer

        ' The forward scan finds the low bound. For example, with a threshold of 375 and weights
        ' 0, 12, 400 in bins 0..2, MinColVal becomes 2.
        For i = 0 To Histogram.Length - 1
            If Histogram(i) >= minQuant Then
                MinColVal = i
                Exit For
            End If
        Next

        ' The backward scan finds the high bound, so tails thinner than the threshold at either
        ' end are clipped.
        For i = Histogram.Length - 1 To 0 Step -1
            If Histogram(i) >= minQuant Then
                MaxColVal = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Linearly maps each channel from [min, max] to [0, 255] and leaves alpha untouched.
    ''' </summary>
    Private Sub DoAutoLevel(ByRef mImg As Bitmap, ByVal minR As Integer, ByVal maxR As Integer, ByVal minG As Integer, ByVal maxG As Integer, ByVal minB As Integer, ByVal maxB As Integer)
        Dim i, j As Integer
        Dim R, G, B As Integer

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                ' Values at or below the low bound become 0. Otherwise the Double result is
                ' rounded to Integer; for example, with minR=20, maxR=230 and R=125, 255*105/210 =
                ' 127.5, which rounds to 128.
                If R <= minR Then R = 0 Else R = (255 * (R - minR)) / (maxR - minR)
                If G <= minG Then G = 0 Else G = (255 * (G - minG)) / (maxG - minG)
                If B <= minB Then B = 0 Else B = (255 * (B - minB)) / (maxB - minB)

                ' Values above the high bound map past 255 and are clamped here before CByte,
                ' which would otherwise overflow.
                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255

                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0


                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)
    End Sub

    ''' <summary>
    ''' Stretches each channel's spread around mid-grey, using folded histograms in which the bounds
    ''' are distances from the centre (0..127) rather than raw levels.
    ''' </summary>
    Public Sub AutoContrast(ByRef mImg As Bitmap)
        Dim mMinQuant As Long
        Dim minR, maxR, minG, maxG, minB, maxB As Integer
        ' 128 bins match the folded range that CreateContrastHistograms writes into.
        Dim HistR(127) As Double, HistG(127) As Double, HistB(127) As Double

        ' The same 0.05% pixel-count threshold as AutoLevels, with no Nothing check, so mImg must
        ' be set.
        mMinQuant = 0.0005 * mImg.Width * mImg.Height


        CreateContrastHistograms(mImg, HistR, HistG, HistB)

        AnalyzeHistogram(HistR, mMinQuant, minR, maxR)
        AnalyzeHistogram(HistG, mMinQuant, minG, maxG)
        AnalyzeHistogram(HistB, mMinQuant, minB, maxB)

        DoAutoContrast(mImg, minR, maxR, minG, maxG, minB, maxB)

    End Sub

    ''' <summary>
    ''' Maps each channel's distance from the centre from [min, max] to the full half-range, pushing
    ''' values away from 127/128 and keeping them on their original side.
    ''' </summary>
    Private Sub DoAutoContrast(ByRef mImg As Bitmap, ByVal minR As Integer, ByVal maxR As Integer, ByVal minG As Integer, ByVal maxG As Integer, ByVal minB As Integer, ByVal maxB As Integer)
        Dim i, j As Integer
        Dim R, G, B As Integer

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                ' The lower half grows downward from 127 over 127 steps and the upper half grows
                ' upward from 128 over 128 steps. For example, with minR=10, maxR=100 and R=200,
                ' the distance is 72, so R = 128 + Round(128*62/90) = 128 + 88 = 216. Distances at
                ' or below min collapse onto the centre.
                If R <= 127 Then
                    If 127 - R <= minR Then R = 127 Else R = 127 - Math.Round(127 * ((127 - R - minR) / (maxR - minR)))
                Else
                    If R - 128 <= minR Then R = 128 Else R = 128 + Math.Round(128 * ((R - 128 - minR) / (maxR - minR)))
                End If

                If G <= 127 Then
                    If 127 - G <= minG Then G = 127 Else G = 127 - Math.Round(127 * ((127 - G - minG) / (maxG - minG)))
                Else
                    If G - 128 <= minG Then G = 128 Else G = 128 + Math.Round(128 * ((G - 128 - minG) / (maxG - minG)))
                End If

                If B <= 127 Then
                    If 127 - B <= minB Then B = 127 Else B = 127 - Math.Round(127 * ((127 - B - minB) / (maxB - minB)))
                Else
                    If B - 128 <= minB Then B = 128 Else B = 128 + Math.Round(128 * ((B - 128 - minB) / (maxB - minB)))
                End If

                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255

                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0


                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)
    End Sub

    ''' <summary>
    ''' Uses the pixel at (_x, _y) as a grey reference. It returns each channel's offset from that
    ''' pixel's mean through del_r, del_g and del_b, and subtracts those offsets from every pixel,
    ''' so the caller can pass the same offsets to ApplyWhiteBalance for another image.
    ''' </summary>
    Public Sub DoWhiteBalance(ByRef mImg As Bitmap, ByRef del_r As Integer, ByRef del_g As Integer, ByRef del_b As Integer, ByVal _x As Integer, ByVal _y As Integer)
        Dim i, j As Integer
        Dim R, G, B, M As Integer

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0

        ' With stride holding only the row padding, _y*stride + 4*(_y*Width + _x) equals _y full
        ' rows plus 4*_x bytes. The coordinates must lie inside the image or the read leaves the
        ' buffer.
        Scan0 = CType(Scan0.ToInt64() + _y * stride + 4 * (_y * mImg.Width + _x), IntPtr)
        B = Marshal.ReadByte(Scan0, 0)
        G = Marshal.ReadByte(Scan0, 1)
        R = Marshal.ReadByte(Scan0, 2)
        ' Example: a reference pixel of (200,180,160) has mean 180, giving offsets (20, 0, -20);
        ' subtracting them turns that pixel into neutral grey (180,180,180).
        M = (R + G + B) / 3

        del_r = R - M
        del_g = G - M
        del_b = B - M
        Scan0 = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                ' The same offsets are subtracted from every pixel, including the reference, and
                ' the results are clamped below.
                R -= del_r
                G -= del_g
                B -= del_b


                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255

                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0


                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)
    End Sub

    ''' <summary>
    ''' Applies previously computed white-balance offsets without sampling a reference pixel. When
    ''' asked, it reports progress on the shared progress form, one step per row.
    ''' </summary>
    Public Sub ApplyWhiteBalance(ByRef mImg As Bitmap, ByVal del_r As Integer, ByVal del_g As Integer, ByVal del_b As Integer, ByVal isProgressBar As Boolean)
        If isProgressBar Then
            ' The bar's maximum is the row count, matching the single IncreaseProgressBar call
            ' after each row. DoEvents lets the form paint before the locked loop starts.
            mProgressForm.SetProgressBarVisible(mImg.Height, False)
            Application.DoEvents()
        End If

        Dim i, j As Integer
        Dim R, G, B As Integer

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                R -= del_r
                G -= del_g
                B -= del_b

                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255

                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0


                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
            ' The per-row step keeps the bar in sync with the maximum set above, and the bar is
            ' hidden once the bits are unlocked.
            If isProgressBar Then mProgressForm.IncreaseProgressBar()
        Next

        mImg.UnlockBits(srcData)
        If isProgressBar Then
            mProgressForm.SetProgressBarUnvisible()
        End If
    End Sub

    ''' <summary>
    ''' Shifts colour temperature and tint by subtracting two offset sets derived from fixed
    ''' reference colours scaled by the absolute coefficient. The coefficient's sign chooses the
    ''' reference colour.
    ''' </summary>
    Public Sub DoTemperatureAndTint(ByVal T_coef As Double, ByVal I_coef As Double, ByRef mImg As Bitmap, ByVal isProgressBar As Boolean)
        ' With both coefficients zero there is nothing to subtract, so the bitmap is not locked at
        ' all.
        If T_coef = 0 And I_coef = 0 Then Exit Sub

        Dim i, j As Integer
        Dim R, G, B, M As Integer
        Dim delR, delG, delB As Integer

        ' The offsets stay 0 when a coefficient is 0, so that adjustment drops out of the
        ' subtraction below.
        If (T_coef <> 0) Then
            If (T_coef > 0) Then
                R = 80
                G = 127
                B = 255
            Else
                R = 175
                G = 127
                B = 0
            End If

            ' For the positive reference (80,127,255), M = 462/3 = 154, giving offsets (-74, -27,
            ' 101) times |T_coef|. Subtracting them raises red and lowers blue. The negative
            ' reference (175,127,0) has M = 101 and offsets (74, 26, -101), which do the opposite.
            M = (R + G + B) / 3

            ' The Double products are rounded on assignment to Integer, so small coefficients can
            ' round an offset to 0.
            delR = (R - M) * Math.Abs(T_coef)
            delG = (G - M) * Math.Abs(T_coef)
            delB = (B - M) * Math.Abs(T_coef)
        End If

        Dim delIR, delIG, delIB As Integer
        ' For the positive reference (90,127,40), M = 86 and the offsets are (4, 41, -46), which
        ' lower green. The negative reference (215,127,215) has M = 186 and offsets (29, -59, 29),
        ' which raise green relative to red and blue.
        If (I_coef <> 0) Then
            If (I_coef > 0) Then
                R = 90
                G = 127
                B = 40
            Else
                R = 215
                G = 127
                B = 215
            End If

            M = (R + G + B) / 3

            delIR = (R - M) * Math.Abs(I_coef)
            delIG = (G - M) * Math.Abs(I_coef)
            delIB = (B - M) * Math.Abs(I_coef)
        End If

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0
        If isProgressBar Then
            mProgressForm.SetProgressBarVisible(mImg.Height, False)
            Application.DoEvents()
        End If

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                ' The temperature and tint offsets are applied one after the other and clamped
                ' only once, after both.
                R -= delR
                G -= delG
                B -= delB

                R -= delIR
                G -= delIG
                B -= delIB

                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255

                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0


                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
            If isProgressBar Then mProgressForm.IncreaseProgressBar()
        Next

        mImg.UnlockBits(srcData)
        If isProgressBar Then
            mProgressForm.SetProgressBarUnvisible()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same offsets as DoTemperatureAndTint, but instead of clamping it paints a clipping
    ''' map. isLowThanZero selects whether underflow below 0 or overflow above 255 is shown. There
    ''' is no early exit and no progress reporting.
    ''' </summary>
    Public Sub DoTemperatureAndTintAndShowBurnt(ByVal T_coef As Double, ByVal I_coef As Double, ByRef mImg As Bitmap, ByVal isLowThanZero As Boolean)
        Dim i, j As Integer
        Dim R, G, B, M As Integer
        Dim delR, delG, delB As Integer

        If (T_coef <> 0) Then
            If (T_coef > 0) Then
                R = 80
                G = 127
                B = 255
            Else
                R = 175
                G = 127
                B = 0
            End If

            M = (R + G + B) / 3

            delR = (R - M) * Math.Abs(T_coef)
            delG = (G - M) * Math.Abs(T_coef)
            delB = (B - M) * Math.Abs(T_coef)
        End If

        Dim delIR, delIG, delIB As Integer
        If (I_coef <> 0) Then
            If (I_coef > 0) Then
                R = 90
                G = 127
                B = 40
            Else
                R = 215
                G = 127
                B = 215
            End If

            M = (R + G + B) / 3

            delIR = (R - M) * Math.Abs(I_coef)
            delIG = (G - M) * Math.Abs(I_coef)
            delIB = (B - M) * Math.Abs(I_coef)
        End If

        Dim srcData As BitmapData = mImg.LockBits(New Rectangle(0, 0, mImg.Width, mImg.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim stride As Integer = srcData.Stride - mImg.Width * 4  '+++ 07.02.2013
        Dim Scan0 As IntPtr = srcData.Scan0

        For j = 0 To mImg.Height - 1
            For i = 0 To mImg.Width - 1

                B = Marshal.ReadByte(Scan0, 0)
                G = Marshal.ReadByte(Scan0, 1)
                R = Marshal.ReadByte(Scan0, 2)

                R -= delR
                G -= delG
                B -= delB

                R -= delIR
                G -= delIG
                B -= delIB

                ' Classification uses the unclamped sums, so it reflects which channels the shift
                ' pushed out of range.
                If isLowThanZero Then
                    ' The tests are strict: a channel exactly at 0 fails both the all-below and
                    ' the all-above checks, so the pixel falls to the per-channel branch.
                    If R < 0 And G < 0 And B < 0 Then
                        R = 0
                        G = 0
                        B = 0
                    ElseIf R > 0 And G > 0 And B > 0 Then
                        R = 255
                        G = 255
                        B = 255
                    Else
                        ' Each negative channel is marked in its own primary colour. The checks
                        ' run red, green, then blue, so when several are negative the last one
                        ' wins; for example, negative red and blue shows pure blue.
                        If R < 0 Then
                            R = 255
                            G = 0
                            B = 0
                        End If
                        If G < 0 Then
                            R = 0
                            G = 255
                            B = 0
                        End If
                        If B < 0 Then
                            R = 0
                            G = 0
                            B = 255
                        End If
                    End If
                    If R > 255 Then R = 255
                    If G > 255 Then G = 255
                    If B > 255 Then B = 255
                Else
                    ' The mirror case for overflow: all channels above 255 become black, all below
                    ' 255 become white, and each channel over 255 is marked in its primary colour,
                    ' with later checks winning.
                    If R > 255 And G > 255 And B > 255 Then
                        R = 0
                        G = 0
                        B = 0
                    ElseIf R < 255 And G < 255 And B < 255 Then
                        R = 255
                        G = 255
                        B = 255
                    Else
                        If R > 255 Then
                            R = 255
                            G = 0
                            B = 0
                        End If
                        If G > 255 Then
                            R = 0
                            G = 255
                            B = 0
                        End If
                        If B > 255 Then
                            R = 0
                            G = 0
                            B = 255
                        End If
                    End If
                    ' Only pixels that were not reclassified can still be negative here, and they
                    ' are clamped so CByte does not fail.
                    If R < 0 Then R = 0
                    If G < 0 Then G = 0
                    If B < 0 Then B = 0
                End If

                Marshal.WriteByte(Scan0, 0, CByte(B))
                Marshal.WriteByte(Scan0, 1, CByte(G))
                Marshal.WriteByte(Scan0, 2, CByte(R))

                Scan0 = CType(Scan0.ToInt64() + 4, IntPtr)

            Next
            Scan0 = CType(Scan0.ToInt64() + stride, IntPtr)
        Next

        mImg.UnlockBits(srcData)
    End Sub

    ''' <summary>
    ''' Adds a table with one column per name. It returns False on any failure, such as a duplicate
    ''' table or column name, and an earlier failure can leave a partly built table.
    ''' </summary>
    Public Function CreateTableDB(ByRef DatSet As DataSet, ByVal TableName As String, ByVal TableColumns() As String) As Boolean
        On Error GoTo L0
        ' A column added by name alone has the String data type, so every field in this table
        ' holds text.
        DatSet.Tables.Add(TableName)
        Dim i As Integer
        For i = 0 To TableColumns.Length - 1
            DatSet.Tables(TableName).Columns.Add(TableColumns(i))
        Next
        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' Returns False if the table does not exist or cannot be removed, for example because of
    ''' constraints.
    ''' </summary>
    Public Function RemoveTableDB(ByRef DatSet As DataSet, ByVal TableName As String) As Boolean
        On Error GoTo L0
        DatSet.Tables.Remove(TableName)
        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' Appends one row whose values are matched to the columns by position. A missing table or too
    ''' many values makes it return False.
    ''' </summary>
    Public Function WriteRecordDB(ByRef DatSet As DataSet, ByVal TableName As String, ByVal Record() As String) As Boolean
        On Error GoTo L0
        DatSet.Tables(TableName).Rows.Add(Record)
        Return True
L0:
        Return False
    End Function

End Module
