' Runs the image editing dialog for one template and hands its results back. A caller first stores
' the editor kind, template list, index and tablet with SetImage, then calls ShowDialog.
' ShowDialog opens an Image_ChangeEditForm once and copies its save paths, apply-to-all choices
' and frame selection into public fields. It then frees and disposes the form, forces a garbage
' collection and returns OK or Cancel.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports ICSharpCode

Public Class OperatingModule
	Public SavePathArray() As String
	Private mSrcPath, mDstPath As String
	Private WithEvents frmImageProc As Image_ChangeEditForm = Nothing
	Private isFormLoaded As Boolean = False
	Private mTemplateSize As New System.Drawing.SizeF
	Private BackGrndColor As Color
	Private TemplatesArray As ArrayList
	Private mIndex As Integer
	Public ifAllTemplatesOfThePage, ifAllTemplatesOfTheBothSides, ifAllTemplatesOfTheAlbum, ifAllBackgrounds As Boolean
	Public selectedFrame As String
	Public FrameRatio As Double
	Private OpenEditor As Editors
	Private WithEvents mWacom As Wacom = Nothing
	Public Function ShowDialog() As DialogResult
		' Only the first call opens the form; later calls reach End Function and return the
		' default DialogResult, None.
		If Not isFormLoaded Then
			isFormLoaded = True
			Application.DoEvents()
			Return LoadForm()
		Else
		End If
	End Function					'...end ShowDialog

	Public Sub SetImage(ByVal InEditor As Editors, ByVal Templates As ArrayList, ByVal TemplateIndex As Integer, ByRef _Wacom As Wacom)
		' An out-of-range index returns without storing anything.
		If (TemplateIndex < 0) Or (TemplateIndex >= Templates.Count) Then Exit Sub
		TemplatesArray = Templates
		Dim mTemplateProperty As TemplateProperty = TemplatesArray.Item(TemplateIndex)
		mSrcPath = mTemplateProperty.FileName
		OpenEditor = InEditor
		mTemplateSize.Width = mTemplateProperty.Width : mTemplateSize.Height = mTemplateProperty.Height
		' A non-positive width or height is replaced by a 1 by 1 size.
		If (mTemplateSize.Width <= 0) Or (mTemplateSize.Height <= 0) Then mTemplateSize.Width = 1 : mTemplateSize.Height = 1
		BackGrndColor = mTemplateProperty.BackColor
		mIndex = TemplateIndex
		mWacom = _Wacom
	End Sub					'...end SetImage

	Private Function LoadForm() As DialogResult
		' True for five of the editor kinds; the form also gets a separate flag that is set for
		' AddFrame alone.
		Dim isColBright As Boolean = (OpenEditor = Editors.AddFrame) Or (OpenEditor = Editors.Color) Or (OpenEditor = Editors.Effect) Or (OpenEditor = Editors.MasCrop) Or (OpenEditor = Editors.Text)
		frmImageProc = New Image_ChangeEditForm
		frmImageProc.SetImage(OpenEditor, TemplatesArray, mIndex, isColBright, mWacom, OpenEditor = Editors.AddFrame)
		If frmImageProc.ShowDialog() = DialogResult.OK Then
			' Save paths are taken only on OK; the other results are copied in MemoryFree on
			' either outcome.
			SavePathArray = frmImageProc.SavePathArray
			MemoryFree()
			Return DialogResult.OK
		Else
			MemoryFree()
			Return DialogResult.Cancel
		End If
	End Function					'...end LoadForm

	Private Sub MemoryFree()
		' These are read from the form before it is freed and disposed below.
		ifAllTemplatesOfThePage = frmImageProc.ifAllTemplatesOfThePage
		ifAllTemplatesOfTheBothSides = frmImageProc.ifAllTemplatesOfTheBothSides
		ifAllTemplatesOfTheAlbum = frmImageProc.ifAllTemplatesOfTheAlbum
		ifAllBackgrounds = frmImageProc.ifAllBackgrounds
		selectedFrame = frmImageProc.selectedFrame
		FrameRatio = frmImageProc.FrameRatio
		If frmImageProc IsNot Nothing Then frmImageProc.MemoryFree() : frmImageProc.Dispose() : frmImageProc = Nothing
		GC.Collect()
	End Sub					'...end MemoryFree


End Class					'...end OperatingModule
