''' <summary>
''' Keeps the working data for one area selection: a weight matrix for an effect, a per-pixel colour
''' copy of a source bitmap, the selection mode and inverse flag, and a frame, mask and selection
''' object whose events it can handle. The constructor gives both arrays small placeholder sizes.
''' InitEffectMatrix and CreateBitMapMatrix size and fill them on demand, and Dispose shrinks them
''' again.
''' </summary>
Public Class AreaSelectInfo
	Public EffectMatrix(,) As Single
	Public BitMapMatrix(,,) As Integer
	Public SelectMode As SelectMode
	Public isInverse As Boolean
	Public WithEvents Frame As GraphicFrame
	Public WithEvents Mask As GraphicMask
	Public WithEvents AreaSelect As AreaSelection

	Public Sub New()
		EffectMatrix = Nothing
		Frame = Nothing
		Mask = Nothing
		AreaSelect = Nothing
		' ReDim takes upper bounds, so (1, 1) is a 2 by 2 array and (1, 1, 2) holds 2 by 2 pixels
		' with three channels each.
		ReDim EffectMatrix(1, 1)
		ReDim BitMapMatrix(1, 1, 2)
		SelectMode = SelectMode.HolePicture
	End Sub

	Public Sub Dispose()
		ReDim EffectMatrix(0, 0)
		ReDim BitMapMatrix(0, 0, 0)
	End Sub
	Public Sub InitEffectMatrix(ByVal _W As Integer, ByVal _H As Integer)
		' Bounds _W and _H give _W+1 by _H+1 cells, but the loops set only indices below _W and _H
		' to 1, so the last column and row stay 0.
		ReDim EffectMatrix(_W, _H)
		Dim j, i As Integer
		For j = 0 To _H - 1
			For i = 0 To _W - 1
				EffectMatrix(i, j) = 1
			Next i
		Next j
	End Sub
	Public Sub CreateBitMapMatrix(ByVal SrcBMP As Bitmap)
		ReDim BitMapMatrix(SrcBMP.Width - 1, SrcBMP.Height - 1, 2)
		Dim i, j As Integer
		Dim rbmData As System.Drawing.Imaging.BitmapData = SrcBMP.LockBits(New Rectangle(0, 0, SrcBMP.Width, SrcBMP.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
		Dim bitmapWalk As IntPtr
		Dim remain As Integer
		remain = rbmData.Stride - (SrcBMP.Width * 4)
		bitmapWalk = rbmData.Scan0
		For j = 0 To SrcBMP.Height - 1
			For i = 0 To SrcBMP.Width - 1
				' Format32bppArgb stores each pixel as bytes B, G, R, A, so channel 0 is blue, 1
				' green and 2 red; alpha is not copied.
				BitMapMatrix(i, j, 0) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 0)
				BitMapMatrix(i, j, 1) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 1)
				BitMapMatrix(i, j, 2) = System.Runtime.InteropServices.Marshal.ReadByte(bitmapWalk, 2)
				bitmapWalk = CType(bitmapWalk.ToInt64() + 4, IntPtr)
			Next i
			bitmapWalk = CType(bitmapWalk.ToInt64() + remain, IntPtr)
		Next j
		SrcBMP.UnlockBits(rbmData)
	End Sub					'...end CreateBitMapMatrix
End Class					'...end AreaSelectInfo
