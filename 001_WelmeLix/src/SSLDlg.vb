''' <summary>
''' Declares the SSLDlg class, which defines no fields, properties or methods.
''' </summary>
Public Class SSLDlg


End Class
