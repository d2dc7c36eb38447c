Imports Ionic.Zip
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Partial Public Class FlipPages
    Inherits PictureBox

End Class
