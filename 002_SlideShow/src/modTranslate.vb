' Translates the text of forms, user controls, menus, tool strips and tooltips from English into
' the selected program language, using strings from an embedded resource set. LoadLanguage must
' run before any translation for a non-English language, since it fills the shared resource set
' that TRE reads. The Translate routines walk the control and menu trees recursively and pass each
' caption through TRE; for Hebrew they also switch menus and forms to right-to-left layout. Option
' Compare Text makes the string comparisons here case-insensitive.
Option Compare Text

Module modTranslate
	Public ProgramLanguage As Language = Language.English
	Private r As System.Resources.ResourceSet = Nothing

	''' <summary>
	''' The English text is its own lookup key: the trimmed string is looked up ignoring case, and a
	''' missing entry falls back to the original text.
	''' </summary>
	Public Function TRE(ByVal str As String) As String
		If str = "" OrElse ProgramLanguage = Language.English Then
			TRE = str
		Else
			Dim s As String = r.GetString(Trim(str), True)
			TRE = IIf(s <> "", s, str)
		End If
	End Function

	''' <summary>
	''' Sub-items are handled before the item's own text; only exact ToolStripDropDownButton or
	''' ToolStripMenuItem types are descended, so derived item types keep their sub-items
	''' untranslated.
	''' </summary>
	Public Sub TranslateAllSubMenu(ByVal m As ToolStripItem)
		If m.GetType.Equals(GetType(ToolStripDropDownButton)) OrElse m.GetType.Equals(GetType(ToolStripMenuItem)) Then
			For Each i As ToolStripItem In CType(m, ToolStripDropDownItem).DropDownItems
				If ProgramLanguage = Language.Hebrew Then i.RightToLeft = RightToLeft.Yes
				TranslateAllSubMenu(i)
			Next
		End If
		m.Text = TRE(m.Text)
	End Sub

	Public Sub TranslateAllMenu(ByVal fm As MenuStrip)
		If Not (fm Is Nothing) Then
			If ProgramLanguage = Language.Hebrew Then fm.RightToLeft = RightToLeft.Yes
			For i As Integer = 0 To fm.Items.Count - 1
				TranslateAllSubMenu(fm.Items(i))
			Next
		End If
	End Sub

	Public Sub TranslateAllMenu(ByVal fm As ContextMenuStrip)
		If Not (fm Is Nothing) Then
			If ProgramLanguage = Language.Hebrew Then fm.RightToLeft = RightToLeft.Yes
			For i As Integer = 0 To fm.Items.Count - 1
				TranslateAllSubMenu(fm.Items(i))
			Next
		End If
	End Sub

	''' <summary>
	''' Works depth-first: child controls, then the context menu, ToolStrip items with their
	''' tooltips, the control's tooltip and finally its own text. The ToolStrip test is an exact
	''' type match, so MenuStrip and other derived strips are not handled by that branch.
	''' </summary>
	Public Sub TranslateAllSubComponents(ByVal c As Control, ByVal tt As System.Windows.Forms.ToolTip)
		If c.Controls.Count > 0 Then
			For Each cl As Control In c.Controls
				TranslateAllSubComponents(cl, tt)
			Next
		End If
		TranslateAllMenu(c.ContextMenuStrip)
		If c.GetType.Equals(GetType(ToolStrip)) Then
			With CType(c, ToolStrip)
				For i As Integer = 0 To .Items.Count - 1
					.Items(i).ToolTipText = TRE(.Items(i).ToolTipText)
					TranslateAllSubMenu(.Items(i))
				Next
			End With
		End If
		If Not (tt Is Nothing) Then
			Dim s As String = tt.GetToolTip(c)
			tt.SetToolTip(c, TRE(s))
		End If
		c.Text = TRE(c.Text)
	End Sub

	''' <summary>
	''' The form's right-to-left switch comes last, after every caption has been translated.
	''' </summary>
	Public Sub TranslateAllComponents(ByVal f As Form, ByVal tt As System.Windows.Forms.ToolTip)
		f.Text = TRE(f.Text)
		TranslateAllMenu(f.MainMenuStrip)
		TranslateAllMenu(f.ContextMenuStrip)
		For Each c As Control In f.Controls
			TranslateAllSubComponents(c, tt)
		Next
		If ProgramLanguage = Language.Hebrew Then f.RightToLeft = RightToLeft.Yes
	End Sub

	''' <summary>
	''' Unlike the Form overload, leaves the user control's own Text and layout direction unchanged.
	''' </summary>
	Public Sub TranslateAllComponents(ByVal f As UserControl, ByVal tt As System.Windows.Forms.ToolTip)
		TranslateAllMenu(f.ContextMenuStrip)
		For Each c As Control In f.Controls
			TranslateAllSubComponents(c, tt)
		Next
	End Sub

	Public Sub LoadLanguage(ByVal tpe As Type)
		If ProgramLanguage <> Language.English Then
			Dim resourceFN As String = ""
			Select Case ProgramLanguage
				Case Language.French : resourceFN = "FRN.resources"
				Case Language.German : resourceFN = "GER.resources"
				Case Language.Hebrew : resourceFN = "HEB.resources"
				Case Language.Flemish : resourceFN = "FLM.resources"
				Case Language.China : resourceFN = "CHN.resources"
				Case Language.Turkish : resourceFN = "TUR.resources"
				Case Language.Spanish : resourceFN = "SPN.resources"
				Case Language.Portuguese : resourceFN = "PRT.resources"
				Case Language.Greek : resourceFN = "GRK.resources"
				Case Language.Russian : resourceFN = "RUS.resources"
				Case Language.Italian : resourceFN = "ITA.resources"
			End Select
			' The resource name is resolved within the namespace of tpe, so tpe must share the
			' namespace of the embedded .resources files; any previous set is closed before being
			' replaced.
			Dim myStream As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(tpe, resourceFN)
			If Not r Is Nothing Then r.Close()
			r = New System.Resources.ResourceSet(myStream)
		End If
	End Sub

End Module
