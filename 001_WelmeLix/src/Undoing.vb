' Keeps a stack of bitmap clones for undo: SaveLastBMP pushes a copy and GetLastBMP pops one, and
' the caller owns the returned clone. isLastActionSaving marks that the newest entry is the
' current image, so the first undo after a save skips it.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Class Undoing
   Private SaveBMPArray() As Bitmap
   Private isLastActionSaving As Boolean
   Public Sub New()
      Me.SaveBMPArray = Nothing
   End Sub

   Public Sub Dispose()
      If (Me.SaveBMPArray IsNot Nothing) Then
         Dim ind As Integer
         For ind = 0 To Me.SaveBMPArray.Length - 1
            Me.SaveBMPArray(ind).Dispose()
         Next
         ReDim Me.SaveBMPArray(0)
         Me.SaveBMPArray = Nothing
         GC.Collect()
      End If

   End Sub
   Public Sub SaveLastBMP(ByVal Img As Bitmap)
      If Img Is Nothing Then Exit Sub
      If (Me.SaveBMPArray Is Nothing) Then
         ReDim Me.SaveBMPArray(0)
      Else
         ReDim Preserve Me.SaveBMPArray(Me.SaveBMPArray.Length)
      End If
      Me.SaveBMPArray(Me.SaveBMPArray.Length - 1) = Img.Clone
      Me.isLastActionSaving = True
   End Sub
   ''' <summary>
   ''' After saving A, B and C, an undo returns a copy of B, disposes B and C and leaves only A; the
   ''' next undo returns A and empties the stack. After a single save it returns Nothing.
   ''' </summary>
   Public Function GetLastBMP() As Bitmap
      If (Me.SaveBMPArray IsNot Nothing) AndAlso (Me.SaveBMPArray.Length > 0) Then
         Dim Ind As Integer
         If (Me.isLastActionSaving) Then
            Ind = Me.SaveBMPArray.Length - 2
         Else
            Ind = Me.SaveBMPArray.Length - 1
         End If

         If Ind >= 0 Then
            Dim ResBMP As Bitmap = Me.SaveBMPArray(Ind).Clone()
            Me.SaveBMPArray(Ind).Dispose()
            If (Me.isLastActionSaving) Then Me.SaveBMPArray(Ind + 1).Dispose()
            If (Ind > 0) And (Me.SaveBMPArray.Length > 1) Then
               ReDim Preserve Me.SaveBMPArray(Ind - 1)
            Else
               ReDim Me.SaveBMPArray(0)
               Me.SaveBMPArray = Nothing
            End If
            Me.isLastActionSaving = False

            Return ResBMP
         Else
            Return Nothing
         End If
      Else
         Return Nothing
      End If
   End Function
End Class
