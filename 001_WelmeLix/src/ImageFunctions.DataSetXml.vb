' Gathers module helpers for saving and loading a DataSet as XML, remembering the editor window's
' size and maximized state in the Visual Basic per-user settings store, and drawing a background
' grid. Option Compare Text makes string comparisons here case-insensitive, and Option Strict Off
' lets the settings strings convert implicitly to Integer in GetSize.
Option Compare Text
Option Explicit On
Option Strict Off

Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports VB = Microsoft.VisualBasic


Partial Module ImageFunctions

    ''' <summary>
    ''' Any error, such as a Record array shorter than TableColumns, jumps to Err_free and returns
    ''' False, as does an empty table. Every row is copied over the same Record slots, so on success
    ''' Record holds the last row's values.
    ''' </summary>
    Public Function ReadRecordDB(DatSet As DataSet, TableName As String,
                                 TableColumns() As String, ByRef Record() As String) As Boolean
        ' Reads record of a database
        On Error GoTo Err_free
        Dim vcol, i As Integer
        Dim Dtview As New DataView(DatSet.Tables(TableName))
        If Dtview.Count > 0 Then
            For i = 0 To Dtview.Count - 1
                For vcol = 0 To TableColumns.Length - 1
                    Record(vcol) = Dtview.Item(i)(TableColumns(vcol))
                Next vcol
            Next i
            Return True
        End If
Err_free:
        Return False
    End Function

    Public Function WriteXMLFile(DatSet As DataSet, RecPath As String) As Boolean
        'Complies XML file with name of the class
        On Error GoTo Err_free
        If Directory.Exists(Directory.GetDirectoryRoot(RecPath)) = False Then _
            Directory.CreateDirectory(Directory.GetDirectoryRoot(RecPath))
        DatSet.WriteXml(RecPath)
        Return True
Err_free:
        Return False
    End Function

    Public Function ReadXMLFile(ByRef DatSet As DataSet, RecPath As String) As Boolean
        'Reads XML file into program variables 
        'XML file is supposed to be a dataset content
        On Error GoTo Err_free
        ' A missing file returns False and leaves DatSet unchanged.
        If File.Exists(RecPath) Then
            DatSet.ReadXml(RecPath)
            Return True
        End If
Err_free:
        Return False
    End Function

    Public Sub WriteTabletDB()
        Dim DatSet As New DataSet
        Dim tableName As String = "Tablet"
        Dim Names = {"0", "1", "2", "3", "4", "5", "6", "7"}
        CreateTableDB(DatSet, tableName, Names)
    End Sub

    Public Enum PageSide
        Left
        Right
    End Enum
    Public Enum Spread
        DoubleSpread
        MiddleSpread
        RightSpread
        LeftSpread
    End Enum

    Public Delegate Sub ProgressPercentageChangedEventHandler(progressPercentage As Double)

    ''' <summary>
    ''' Stores width, height and the maximized flag as 1 or 0 under fixed keys that GetSize reads
    ''' back.
    ''' </summary>
    Public Sub SaveSize(_Size As Size, isMaximized As Boolean)
        SaveSetting("CalvezaPro", "Config", "LastEditorW", _Size.Width)
        SaveSetting("CalvezaPro", "Config", "LastEditorH", _Size.Height)
        If isMaximized = True Then
            SaveSetting("CalvezaPro", "Config", "isMaximized", 1)
        Else
            SaveSetting("CalvezaPro", "Config", "isMaximized", 0)
        End If
    End Sub

    ''' <summary>
    ''' Reads back the keys SaveSize writes, with 0 as the default when none were saved.
    ''' </summary>
    Public Function GetSize(ByRef isMaximized As Boolean) As Size
        Dim minSize As Integer = 500
        Dim getMax As Integer
        GetSize = New Size
        GetSize.Width = GetSetting("CalvezaPro", "Config", "LastEditorW", 0)
        GetSize.Height = GetSetting("CalvezaPro", "Config", "LastEditorH", 0)
        getMax = GetSetting("CalvezaPro", "Config", "isMaximized", 0)


        ' A stored 0 stays 0, but any side from 1 to 499 is raised to minSize, so 300 by 0 becomes
        ' 500 by 0.
        If GetSize.Width > 0 And GetSize.Width < minSize Then GetSize.Width = minSize
        If GetSize.Height > 0 And GetSize.Height < minSize Then GetSize.Height = minSize

        If getMax = 1 Then
            isMaximized = True
        Else
            isMaximized = False
        End If
    End Function

    ''' <summary>
    ''' Draws lines every 20 pixels from 0 up to and including the size, so a width of 100 gives
    ''' vertical lines at 0, 20, 40, 60, 80 and 100; the pen is disposed afterwards.
    ''' </summary>
    Public Sub DoDrawGrid(ByRef g As Graphics, BckgrndSize As Size)

        Dim p As New Pen(Color.FromArgb(120, 120, 120))
        Dim gridSize As Integer = 20
        Dim i, j As Integer

        'Vertical zip
        For i = 0 To BckgrndSize.Width Step gridSize
            g.DrawLine(p, i, 0, i, BckgrndSize.Height)
        Next

        'Horisontal zip
        For j = 0 To BckgrndSize.Height Step gridSize
            g.DrawLine(p, 0, j, BckgrndSize.Width, j)
        Next
        p.Dispose()

    End Sub

End Module
