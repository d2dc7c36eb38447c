''' <summary>
''' Exposes a single Shared, publicly writable AlbumProperty field, reachable without an instance.
''' </summary>
Public Class MainDataManager
    Public Shared AlbumMainProperty As AlbumProperty
End Class
