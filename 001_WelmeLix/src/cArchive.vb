' Packs a list of files into one archive file and reads single entries back out. The file starts
' with a 4-byte integer giving the offset of a text index, raw file contents follow from byte 4,
' then the index holds three lines per entry (type, start, size), then optionally a "!" line and
' the album properties. The two-argument constructor writes contents and header and appends the
' index, after which WriteProperties appends the properties. The one-argument constructor parses
' all of it and keys entries by type and per-type counter for the stream properties. Option
' Compare Text makes string = and <> comparisons case-insensitive.
Option Compare Text

Public Class cArchive
    'archive properties
    Public m_albumLanguage As Integer = 0
    Public m_albumDirection As Integer = 0
    ''' <summary>
    ''' Written in scientific format, for example 308 as 30800E-2, and converted back to Single when
    ''' read.
    ''' </summary>
    Public m_albumHeight As Single = 308
    Public m_albumWeight As Single = 407
    Public m_albumHeader As String = ""
    Public m_albumFooter As String = ""
    Public m_albumHeaderAlignment As String = "32"
    Public m_albumFooterAlignment As String = "32"
    Public m_albumBackColor As String = "0"
    Public m_albumRepeat As Boolean = True
    Public m_albumAudioFileName As String = ""

    ''' <summary>
    ''' FileStart is an absolute byte offset in the archive; FileSize is a length in bytes. FileName
    ''' is known only while the archive is written: the index does not store it.
    ''' </summary>
    Protected Class indexEntryClass
        Public FileName As String
        Public FileType As String
        Public FileStart As Long
        Public FileSize As Long
    End Class

    Protected m_sArchivePath As String
    Protected m_iNoImageFiles As Integer
    Protected m_iNoAudioFiles As Integer
    Protected m_sTempDir As String = ""
    ''' <summary>
    ''' Set only by the reading constructor; the writing constructor leaves it 0.
    ''' </summary>
    Private m_lIndexStart As Integer
    ''' <summary>
    ''' Holds indexEntryClass objects in index order; the reading constructor adds them under keys
    ''' such as IMG0 or AUD0, the writing constructor without keys.
    ''' </summary>
    Private m_colIndexEntries As New Collection

    Public Sub New(ByVal sArchivePath As String)
        m_sArchivePath = sArchivePath
        ' Get file information from the main archive file, and 
        ' populate the collection of file information objects
        Dim fFileStream As New System.IO.FileStream(sArchivePath, IO.FileMode.Open, IO.FileAccess.Read)
        Try
        Dim aBinaryReader As New System.IO.BinaryReader(fFileStream)
        Dim sBuffer As String
        Dim iIndex As System.IO.StreamReader
        ' The first four bytes give the offset where the text index begins.
        m_lIndexStart = aBinaryReader.ReadInt32
        fFileStream.Seek(m_lIndexStart, IO.SeekOrigin.Begin)
        iIndex = New System.IO.StreamReader(fFileStream)
        m_iNoImageFiles = 0
        m_iNoAudioFiles = 0
        ' Each entry is three lines; reading stops at end of stream or at a line starting with the
        ' "!" that opens the properties block.
        Do While iIndex.Peek > -1 AndAlso Chr(iIndex.Peek) <> "!"
            Dim i As New indexEntryClass
            i.FileType = iIndex.ReadLine
            sBuffer = iIndex.ReadLine
            ' Val takes the leading number of the line and returns 0 when there is none.
            i.FileStart = Val(sBuffer)
            sBuffer = iIndex.ReadLine
            i.FileSize = Val(sBuffer)
            If i.FileType = "IMG" Then
                ' Keys count each type separately: entries of type IMG, AUD, IMG are stored as
                ' IMG0, AUD0, IMG1. Any type other than IMG is counted as audio.
                m_colIndexEntries.Add(i, "IMG" & m_iNoImageFiles)
                m_iNoImageFiles += 1
            Else
                m_colIndexEntries.Add(i, "AUD" & m_iNoAudioFiles)
                m_iNoAudioFiles += 1
            End If
        Loop
        'If not end of file, then we have properties
        If Chr(iIndex.Peek) = "!" Then
            iIndex.ReadLine() 'read the separator line
            'this line is an archive tag
            m_albumLanguage = iIndex.ReadLine
            m_albumDirection = iIndex.ReadLine
            m_albumHeight = iIndex.ReadLine
            m_albumWeight = iIndex.ReadLine
            m_albumHeader = iIndex.ReadLine
            m_albumFooter = iIndex.ReadLine
            m_albumHeaderAlignment = iIndex.ReadLine
            m_albumFooterAlignment = iIndex.ReadLine
            m_albumBackColor = iIndex.ReadLine
            m_albumRepeat = iIndex.ReadLine
            m_albumAudioFileName = iIndex.ReadLine
        End If
        iIndex.Close()
        iIndex = Nothing
        aBinaryReader = Nothing
        Finally
            fFileStream.Close()
        End Try
        fFileStream = Nothing
    End Sub

    'archive can be IMG or AUD
    Public Sub New(ByVal sArchivePath As String, ByVal colItems As String)
        Dim fFileStream As System.IO.FileStream
        Dim aBinaryReader As System.IO.BinaryReader
        Dim aBinaryWriter As System.IO.BinaryWriter
        Dim iIndex As IO.StreamWriter
        Dim lIndexStart As Integer = -1
        Dim lFileIn As System.IO.FileStream = Nothing
        Dim aBinaryReaderIn As System.IO.BinaryReader
        Dim lResult As Integer
        Dim i As Integer
        Dim j As indexEntryClass

        'split items
        Dim arrItems As String() = colItems.Split(Chr(1))
        'Write data to the main archive file.
        Dim lFileOffset As Integer
        ' Content begins at byte 4, after the header slot that is written with this placeholder
        ' and patched once all files are copied.
        lFileOffset = 4
        fFileStream = New System.IO.FileStream(sArchivePath, IO.FileMode.Create)
        Try
        aBinaryWriter = New System.IO.BinaryWriter(fFileStream)
        aBinaryWriter.Write(lFileOffset)

        'loop through each selected file in the directory
        For i = 0 To arrItems.Length - 2
            lIndexStart = lIndexStart + 1
            lResult = New System.IO.FileInfo(arrItems(i)).Length
            'fill in index information
            j = New indexEntryClass
            With j
                'the indexEntryClass contains information
                'about all slides in the album   
                .FileName = System.IO.Path.GetFileName(arrItems(i))
                ' Entry type comes from the file name: names starting with Slide are images, all
                ' others audio. StartsWith is a .NET method and stays case-sensitive despite
                ' Option Compare Text.
                If .FileName.StartsWith("Slide") Then
                    .FileType = "IMG"
                Else
                    .FileType = "AUD"
                End If
                ' Offsets accumulate: a 100-byte first file gets start 4 and moves the offset to
                ' 104 for the next file.
                .FileStart = lFileOffset
                .FileSize = lResult
                lFileOffset = lFileOffset + .FileSize
            End With
            ' Added without a key, so index order equals copy order.
            m_colIndexEntries.Add(j)
            'now, write the file to the archive.
            lFileIn = New System.IO.FileStream(arrItems(i), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            aBinaryReaderIn = New System.IO.BinaryReader(lFileIn)
            aBinaryWriter.Write(aBinaryReaderIn.ReadBytes(lResult))
            aBinaryWriter.Flush()
            lFileIn.Close()
            lFileIn = Nothing
        Next 'next file
        fFileStream.Flush()
        fFileStream.Close()
        ' The offset now equals the end of content, where the index will be appended, and it
        ' overwrites the header placeholder; with files of 100 and 50 bytes the header becomes
        ' 154.
        fFileStream = New IO.FileStream(sArchivePath, IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        fFileStream.Seek(0, System.IO.SeekOrigin.Begin)
        aBinaryWriter = New System.IO.BinaryWriter(fFileStream)
        aBinaryWriter.Write(lFileOffset)
        aBinaryWriter.Flush()
        aBinaryWriter.Close()
        Finally
            If lFileIn IsNot Nothing Then lFileIn.Close()
            fFileStream.Close()
        End Try

        'Positionned at the end of the content file, write the index.
        WriteIndex(sArchivePath)

    End Sub

    Friend Sub WriteIndex(ByVal sArchivePath As String)
        Dim fFileStream As System.IO.FileStream
        fFileStream = New System.IO.FileStream(sArchivePath, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        fFileStream.Seek(0, IO.SeekOrigin.End)
        Dim iIndex As System.IO.StreamWriter
        iIndex = New System.IO.StreamWriter(fFileStream)
        For Each i As indexEntryClass In m_colIndexEntries
            iIndex.WriteLine(i.FileType)
            iIndex.WriteLine(i.FileStart)
            iIndex.WriteLine(i.FileSize)
        Next
        iIndex.Flush()
        iIndex.Close()
    End Sub

    'Add the properties at the end of index
    Public Sub WriteProperties(ByVal sArchivePath As String)
        Dim fFileStream As System.IO.FileStream
        fFileStream = New System.IO.FileStream(sArchivePath, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        fFileStream.Seek(0, IO.SeekOrigin.End)
        Dim iIndex As System.IO.StreamWriter
        iIndex = New System.IO.StreamWriter(fFileStream)
        ' Must follow WriteIndex: the reader ends its index loop at this "!" line and reads the
        ' property lines after it.
        iIndex.WriteLine("!")
        iIndex.WriteLine(m_albumLanguage)
        iIndex.WriteLine(m_albumDirection)
        iIndex.WriteLine(Format$(m_albumHeight, "00000E-0"))
        iIndex.WriteLine(Format$(m_albumWeight, "00000E-0"))
        iIndex.WriteLine(m_albumHeader)
        iIndex.WriteLine(m_albumFooter)
        iIndex.WriteLine(m_albumHeaderAlignment)
        iIndex.WriteLine(m_albumFooterAlignment)
        iIndex.WriteLine(m_albumBackColor)
        iIndex.WriteLine(m_albumRepeat)
        iIndex.WriteLine(m_albumAudioFileName)
        iIndex.Flush()
        iIndex.Close()
    End Sub

    ''' <summary>
    ''' Collection.Item with an Integer is 1-based and returns Object, so FileName is resolved
    ''' late-bound. FileName is set only for entries added by the writing constructor; the reading
    ''' constructor leaves it Nothing.
    ''' </summary>
    Default Public ReadOnly Property ArchiveFileName(ByVal iIndex As Integer) As String
        Get
            Return m_colIndexEntries.Item(iIndex).FileName
        End Get
    End Property

    Public ReadOnly Property NoArchiveImageFiles() As Integer
        Get
            Return m_iNoImageFiles
        End Get
    End Property

    Public ReadOnly Property NoArchiveAudioFiles() As Integer
        Get
            Return m_iNoAudioFiles
        End Get
    End Property

    Friend ReadOnly Property IndexStart() As Integer
        Get
            Return m_lIndexStart
        End Get
    End Property

    Public ReadOnly Property ArchiveImageFileStream(ByVal sFileName As String) As IO.Stream
        Get
            ' sFileName is the counter part of the key, so "0" selects the first image; a key that
            ' is not present makes Collection.Item throw.
            Dim i As indexEntryClass = m_colIndexEntries.Item("IMG" & sFileName)
            Dim lFileIn As System.IO.FileStream
            Dim lResult As Long
            lFileIn = New IO.FileStream(m_sArchivePath, IO.FileMode.Open, IO.FileAccess.Read)
            If Not IsEntryInRange(i, lFileIn.Length) Then
                lFileIn.Close()
                Throw New IO.InvalidDataException("Archive index entry lies outside the archive file.")
            End If
            ' The array's upper bound is FileSize - 1, so a zero-size entry gives an empty buffer.
            Dim abBuffer(i.FileSize - 1) As Byte
            Dim mBuffer As New System.IO.MemoryStream
            lFileIn.Seek(i.FileStart, IO.SeekOrigin.Begin)
            lResult = lFileIn.Read(abBuffer, 0, i.FileSize)
            mBuffer.Write(abBuffer, 0, i.FileSize)
            ' Rewound so the caller reads the copy from its start; the archive itself is opened
            ' and closed on each call.
            mBuffer.Position = 0
            lFileIn.Close()
            lFileIn = Nothing
            Return mBuffer
        End Get
    End Property

    Public ReadOnly Property ArchiveAudioFileStream(ByVal sFileName As String) As Byte()
        Get
            ' Same lookup and range check as the image stream, with keys AUD0, AUD1 and so on, but
            ' the bytes are returned as an array.
            Dim i As indexEntryClass = m_colIndexEntries.Item("AUD" & sFileName)
            Dim lFileIn As IO.FileStream
            Dim lResult As Integer
            lFileIn = New IO.FileStream(m_sArchivePath, IO.FileMode.Open, IO.FileAccess.Read)
            If Not IsEntryInRange(i, lFileIn.Length) Then
                lFileIn.Close()
                Throw New IO.InvalidDataException("Archive index entry lies outside the archive file.")
            End If
            Dim abBuffer(i.FileSize - 1) As Byte
            lFileIn.Seek(i.FileStart, IO.SeekOrigin.Begin)
            lResult = lFileIn.Read(abBuffer, 0, i.FileSize)
            lFileIn.Close()
            lFileIn = Nothing
            Return abBuffer
        End Get
    End Property

    Public ReadOnly Property ArchiveFilePath() As String
        Get
            Return m_sArchivePath
        End Get
    End Property

    Private Shared Function IsEntryInRange(ByVal i As indexEntryClass, ByVal lArchiveLength As Long) As Boolean
        ' FileSize is capped at Integer.MaxValue because FileStream.Read takes an Integer count.
        If i.FileStart < 0 OrElse i.FileSize < 0 OrElse i.FileSize > Integer.MaxValue Then Return False
        If i.FileStart > lArchiveLength Then Return False
        ' Compared as a difference so start plus size cannot overflow; with a length of 1000 and a
        ' start of 900, size 100 passes and size 101 fails.
        Return i.FileSize <= lArchiveLength - i.FileStart
    End Function

End Class
