Imports MySql.Data.MySqlClient
Partial Public Class FlipPages
    Inherits PictureBox
End Class
