Imports System.Xml.Serialization
''' <summary>
''' The album's "Main" data: what HTPageSet keeps under the key "Main" and writes to the Main
''' table of the .pan file. A Structure, so a declared variable is ready to fill. Direction, page
''' count and the transparent pages are kept as the Main table's text, Nothing until set.
''' </summary>
Public Structure AlbumProperty
    Public Property AlbumID As ProductTypeID
    Public Property AlbumDirection As String
    Public Property AlbumWidth As Single
    Public Property AlbumHeight As Single
    Public Property PageCount As String
    Public Property FirstTransparent As String
    Public Property LastTransparent As String
    Public Property LastPage As Integer
    Public Property Version As String
    Public Property SN As String
    Public Property Name As String
    Public Property Location As String
    Public Property CreateDate As String
    Public Property Photographer As String
    Public Property OrderData As String
    Public Property FoldingList As String
    Public Property AlbumOption As AlbumOption
    Public Property TmplHrzSelectedGroup As Groups
    Public Property TmplSqrSelectedGroup As Groups
    Public Property ForegHrzSelectedGroup As Groups

    Public Sub New(ByVal firstTransparent As Boolean, ByVal lastTransparent As Boolean, ByVal name As String, ByVal location As String, ByVal createDate As String, ByVal photographer As String)
        Me.FirstTransparent = firstTransparent
        Me.LastTransparent = lastTransparent
        Me.Name = name
        Me.Location = location
        Me.CreateDate = createDate
        Me.Photographer = photographer
    End Sub

    ''' <summary>
    ''' True for a value that nothing filled: the New Album wizard has not saved one yet.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Return PageCount Is Nothing
    End Function

    Private Shared Function GetSettingsPath() As String
        Return IO.Path.Combine(CommonUtil.GetSaveAppDir(), "AlbumProperty.xml")
    End Function

    ''' <summary>
    ''' Keeps the New Album wizard's last choice for the next time it opens.
    ''' </summary>
    Public Shared Sub Serialize(ByVal p As AlbumProperty)
        Try
            Using fs As New IO.FileStream(GetSettingsPath(), IO.FileMode.Create)
                Dim xs As New XmlSerializer(GetType(AlbumProperty))
                xs.Serialize(fs, p)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The last choice that Serialize kept, or an empty value when there is none.
    ''' </summary>
    Public Shared Function Deserialize() As AlbumProperty
        Try
            If IO.File.Exists(GetSettingsPath()) Then
                Using fs As New IO.FileStream(GetSettingsPath(), IO.FileMode.Open, IO.FileAccess.Read)
                    Dim xs As New XmlSerializer(GetType(AlbumProperty))
                    Return CType(xs.Deserialize(fs), AlbumProperty)
                End Using
            End If
        Catch ex As Exception
        End Try
        Return New AlbumProperty
    End Function
End Structure
