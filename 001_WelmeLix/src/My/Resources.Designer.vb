Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The strongly typed access to My/Resources.resx (embedded as WelmeLix.Resources.resources).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("WelmeLix.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _move_l() As Byte()
            Get
                Return CType(ResourceManager.GetObject("_move_l", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property _ns_l() As Byte()
            Get
                Return CType(ResourceManager.GetObject("_ns_l", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property _rotate_l() As Byte()
            Get
                Return CType(ResourceManager.GetObject("_rotate_l", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property AHF() As String
            Get
                Return ResourceManager.GetString("AHF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AlbMail() As String
            Get
                Return ResourceManager.GetString("AlbMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property draw() As Byte()
            Get
                Return CType(ResourceManager.GetObject("draw", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property FillCur() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FillCur", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontsList() As String
            Get
                Return ResourceManager.GetString("FontsList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FTPAddress() As String
            Get
                Return ResourceManager.GetString("FTPAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FTPP() As String
            Get
                Return ResourceManager.GetString("FTPP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FTPU() As String
            Get
                Return ResourceManager.GetString("FTPU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjSelect() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ObjSelect", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ROTATE() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ROTATE", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property ServerID() As String
            Get
                Return ResourceManager.GetString("ServerID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Smtp() As String
            Get
                Return ResourceManager.GetString("Smtp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TestImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TestImage", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TranspBckGrd() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TranspBckGrd", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UserID() As String
            Get
                Return ResourceManager.GetString("UserID", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
