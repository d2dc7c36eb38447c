''' <summary>
''' Holds a per-pixel colour copy of a bitmap together with the current colour adjustment settings:
''' per-channel, brightness, contrast, saturation, hue and transparency values. isChangedCoef tells
''' whether any setting differs from its neutral value, and the two Nullify methods reset subsets of
''' them.
''' </summary>
Public Class ColorModify
	Public BitMapMatrix(,,) As Integer
	''' <summary>
	''' 100 is the neutral transparency that isChangedCoef treats as unchanged; every other setting
	''' is neutral at 0.
	''' </summary>
	Public TrnspCoef As Integer = 100
	Public R_Coef As Single
	Public G_Coef As Single
	Public B_Coef As Single
	Public BrightCoef As Integer
	Public ContrastCoef As Integer
	Public Sat_Val As Integer
	Public Hue_Val As Integer

	Public Sub New()
		ReDim BitMapMatrix(1, 1, 2)
	End Sub

	Public Sub Dispose()
		ReDim BitMapMatrix(0, 0, 0)
	End Sub
	Public Sub CreateBitMapMatrix(ByVal SrcBMP As Bitmap)
		ReDim BitMapMatrix(SrcBMP.Width - 1, SrcBMP.Height - 1, 2)
		Dim i, j As Integer
		Dim rbmData As System.Drawing.Imaging.BitmapData = SrcBMP.LockBits(New Rectangle(0, 0, SrcBMP.Width, SrcBMP.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
		Dim bitmapWalk As IntPtr
		Dim remain As Integer
		' Stride is the byte length of one locked row; remain skips any padding after the Width*4
		' pixel bytes, e.g. 0 when a 10-pixel row uses exactly 40 bytes.
		remain = rbmData.Stride - (SrcBMP.Width * 4)
		bitmapWalk = rbmData.Scan0
		For j = 0 To SrcBMP.Height - 1
			For i = 0 To SrcBMP.Width - 1
				BitMapMatrix(i, j, 0) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 0)
				BitMapMatrix(i, j, 1) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 1)
				BitMapMatrix(i, j, 2) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 2)
				bitmapWalk = CType(bitmapWalk.ToInt64() + 4, IntPtr)
			Next i
			bitmapWalk = CType(bitmapWalk.ToInt64() + remain, IntPtr)
		Next j
		SrcBMP.UnlockBits(rbmData)
	End Sub					'...end CreateBitMapMatrix

	Public Sub NullifyCoefs()
		BrightCoef = 0
		ContrastCoef = 0
		' Hue_Val, Sat_Val and TrnspCoef keep their values.
		NullifyColCoefs()
	End Sub					'...end NullifyCoefs
	Public Sub NullifyColCoefs()
		R_Coef = 0
		G_Coef = 0
		B_Coef = 0
	End Sub					'...end NullifyColCoefs

	Public Function isChangedCoef() As Boolean
		' Example: all settings zero with TrnspCoef 100 give False; Hue_Val 5 alone gives True.
		If (R_Coef = 0) And (G_Coef = 0) And (B_Coef = 0) And (Hue_Val = 0) And (Sat_Val = 0) And (BrightCoef = 0) And (ContrastCoef = 0) And (TrnspCoef = 100) Then Return False Else Return True
	End Function					'...end isChangedCoef

End Class					'...end ColorModify
