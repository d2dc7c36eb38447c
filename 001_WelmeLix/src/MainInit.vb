''' <summary>
''' The program's settings and session values. MainForm loads them from the settings at start
''' (Main1_Load) and PropertiesPage saves them.
''' </summary>
Public Module MainInit
    Public flagRTL As Boolean = False
    Public flagAutoRotation As Boolean = False
    Public flagGrid As Boolean = False
    Public flagLowresWarning As Boolean = True
    Public flagNotCreateForegrounds As Boolean = False
    Public flagOpenSubFolders As Boolean = False
    Public flagRotationMode As Boolean = False
    Public flagRotationWindow As Boolean = False
    Public flagRuler As Boolean = False
    Public flagSnapRuler As Boolean = False
    Public flagSavePassword As Boolean = False
    Public flagSpaceWarning As Boolean = True
    Public projectPath As String = ""
    ''' <summary>
    ''' Where My Templates keep MyTemplates<id>.tml and MyTemplatesDbl<id>.tml, beside MyBackgrounds and
    ''' MyForegrounds; callers append the file name directly.
    ''' </summary>
    Public myTemplatePath As String = CommonUtil.GetSaveAppDir() & "\MyTemplates\"
    ''' <summary>
    ''' The album file format this program writes; HTPageSet.Load opens 500 and later.
    ''' </summary>
    Public AlbumVersion As String = "500"
    Public RegistrationSerialNumber As String = ""
    Public RegistrationName As String = ""
    Public RegistrationCompany As String = ""
    Public RegistrationTime As String = ""
    Public SoftwareRegionID As String = ""
    Public userDblClickEditor As EditorSet = EditorSet.Normal
    Public wac As New Wacom
    ''' <summary>
    ''' The products of the order database (ProductData), filled when an order is made.
    ''' </summary>
    Public m_productList As New ArrayList
    ''' <summary>
    ''' Stock items by item code, filled with m_productList.
    ''' </summary>
    Public m_itemCodeList As New Hashtable
End Module
