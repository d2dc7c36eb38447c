#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports System.Xml.XPath
Imports WelmeLix.PublicVariables
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
#End Region

Partial Public Class Cards
    Inherits System.Windows.Forms.PictureBox

#Region " Windows Form Designer generated code "

#End Region

End Class
