' Recovers a file appended to the running executable and plays audio through the Windows MCI
' string interface. SelfExtract and GetFileExt both parse the same trailer at the end of the
' executable: a 40-byte name field followed by a 20-byte length field, with the payload bytes just
' before them. The music routines share one MCI device opened under the alias song, so playMusic
' must open it before pauseMusic, resumeMusic, repeatMusic or stopMusic have anything to act on.
Imports System.IO


Module Module1
	Private Declare Function playSound Lib "winmm.dll" Alias "PlaySoundA" (ByVal sndToPlay As String, ByVal handleModule As Int32, ByVal PS_Flags As Int32) As Int32

	Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Int32, ByVal hwndCallback As Int32) As Int32

	Public FileBuf As Integer

	''' <summary>
	''' Writes the payload to dst joined directly with the stored name, so dst needs its own
	''' trailing separator; returns that path, or an empty string after showing an error if any step
	''' throws.
	''' </summary>
	Public Function SelfExtract(ByVal dst As String) As String
		Dim res As String = ""
		Dim strm As Long = 0
		Dim InfoLength As String : Dim strmInfo As String : Dim strmData As String
		Try
			Dim exeN As String = Application.ExecutablePath
			FileOpen(3, exeN, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
			' Seek positions are 1-based, hence the +1; with a 1000-byte file the name occupies
			' bytes 941 to 980 and the length text bytes 981 to 1000.
			Seek(3, LOF(3) - 40 - 20 + 1 + strm)
			' FileGet on a string reads as many bytes as the string already holds, which is why
			' each buffer is pre-sized before reading.
			strmInfo = New String(vbNullChar, 40)
			FileGet(3, strmInfo)
			strmInfo = strmInfo.Replace(vbCr, "")
			Seek(3, LOF(3) - 20 + 1 + strm)
			InfoLength = New String(vbNullChar, 20)
			FileGet(3, InfoLength)
			' If the length text reads 500 in a 1000-byte file, the payload starts at 1000 - 60 +
			' 1 - 500 = 441 and ends at 940, right before the name field.
			Seek(3, LOF(3) - CLng(40) - CLng(20) + 1 - CLng(InfoLength) + strm) ''<--Get bytes length of data...
			strmData = New String(vbNullChar, CInt(CLng(InfoLength)))
			FileGet(3, strmData)
			FileClose(3)
			If (File.Exists(dst & strmInfo)) Then : Kill(dst & strmInfo) : End If
			FileOpen(4, dst & strmInfo, OpenMode.Binary, OpenAccess.Write)
			FilePut(4, strmData)
			FileClose(4)
			res = dst + strmInfo
		Catch ex As Exception
			MsgBox(TRE("An error occured. Header may be damaged. This file could not open."), MsgBoxStyle.Critical, "SlideShow")
		Finally
			strmData = Nothing : strmInfo = Nothing : InfoLength = Nothing
		End Try
		Return res
	End Function

	Public Function GetFileExt() As String
		Dim res As String = "" : Dim strm As Long = 0 : Dim strmInfo As String
		Try
			Dim exeN As String = Application.ExecutablePath
			FileOpen(3, exeN, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
			Seek(3, LOF(3) - 40 - 20 + 1 + strm)
			strmInfo = New String(vbNullChar, 40)
			FileGet(3, strmInfo)
			FileClose(3)
			strmInfo = strmInfo.Replace(vbCr, "")
			res = Path.GetExtension(strmInfo)
		Catch ex As Exception
		Finally
			strmInfo = Nothing
		End Try
		Return res
	End Function

	Public Sub playMusic(ByVal fName As String, ByVal repeatPlay As Boolean)
		If fName.Length = 0 Then Return
		Dim strmu As String
		Try
			strmu = Space(128)
			' MCI writes the device mode into the 128-character buffer; a paused song is resumed
			' rather than reopened, so fName is ignored in that case.
			mciSendString("status song mode", strmu, 128, 0)
			If strmu.IndexOf("paused") >= 0 Then
				resumeMusic()
			Else
				mciSendString("close song", 0, 0, 0)
				mciSendString("open " + Chr(34) + Trim(fName) + Chr(34) + " alias song", 0, 0, 0)
				mciSendString("play song", 0, 0, 0)
			End If
		Catch ex As Exception
		End Try
	End Sub

	Public Sub stopMusic()
		Try
			mciSendString("close song", 0, 0, 0)
		Catch ex As Exception
		End Try
	End Sub

	Public Sub pauseMusic()
		Try
			mciSendString("pause song", 0, 0, 0)
		Catch ex As Exception
		End Try
	End Sub

	Public Sub resumeMusic()
		Try
			mciSendString("resume song", 0, 0, 0)
		Catch ex As Exception
		End Try
	End Sub

	Public Sub repeatMusic()
		Try
			Dim strmu As String = Space(128)
			mciSendString("status song mode", strmu, 128, 0)
			' Restarts the song from the beginning only once it has stopped, leaving a paused or
			' playing song alone.
			If strmu.IndexOf("stopped") >= 0 Then mciSendString("play song from 0", 0, 0, 0)
		Catch ex As Exception
		End Try
	End Sub

End Module
