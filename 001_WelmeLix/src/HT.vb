' HTPageSet holds an album in a Hashtable. Integer keys 1 to Count-1 hold one PageProperty per
' page, and the key Main holds the AlbumProperty, so every page loop relies on Main being the only
' other entry. Each page keeps its background and frames in TemplateList under keys 0 to
' TemplateCount, and its foregrounds and texts under keys 1 to their counts. Save flattens this
' into the Data and Main tables built by InitTables and writes XML. The Load overloads read XML
' from a path, a stream or several streams, and each ends in the private Load(DataSet), which
' rebuilds the pages from row order.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports ICSharpCode.SharpZipLib.Zip

Module HT
    ''' <summary>
    ''' What a drag on a page element does: a resize from one of the handles, a move (C), a move
    ''' of the image inside its frame (LOCATE) or a rotation (RC). The numbers are the moveAction values.
    ''' </summary>
    Public Enum HTMove
        ''' <summary>
        ''' Values start at 0 with HTMove_NONE and rise by one in declaration order, so inserting or
        ''' reordering members changes the number of every member after it.
        ''' </summary>
        HTMove_NONE
        HTMove_LT
        HTMove_T
        HTMove_RT
        HTMove_L
        HTMove_C
        HTMove_R
        HTMove_LB
        HTMove_B
        HTMove_RB
        HTMove_LOCATE
        HTMove_RC
    End Enum

    ''' <summary>
    ''' A Hashtable of pages under Integer keys plus an AlbumProperty under the key Main; the
    ''' Integer and String default indexers at the end of the class give typed access to both.
    ''' </summary>
    Public Class HTPageSet
        Inherits Hashtable

        ''' <summary>
        ''' Filled only by the list-of-streams Load: entry 0 is 0, and each further entry is the
        ''' page offset at which the next stream's pages start.
        ''' </summary>
        Public Property PageIndexList As List(Of Integer)
        ''' <summary>
        ''' When set, the private Load puts every element on page 1 as a foreground and sets
        ''' PageCount to 1, and LoadPrev fills defaults for every row as if it were an image
        ''' element.
        ''' </summary>
        Public Property ForceForegroundType As Boolean

        ''' <summary>
        ''' Builds the typed Data and Main tables that Save fills and that the stream loads and
        ''' LoadPrev read into; declaring the columns before ReadXml gives the values read these
        ''' types. Load(fName) reads without this step and gets inferred columns instead. Adding a
        ''' table whose name already exists throws, so each call needs a fresh DataSet. Most sizes
        ''' and colours are String columns because Save writes them as formatted text.
        ''' </summary>
        Public Sub InitTables(ByRef ds As DataSet)
            ' Data holds one row per page element; background, frames, foregrounds and texts share
            ' these columns, and each kind fills only part of them.
            ds.Tables.Add("Data")
            ds.Tables("Data").Columns.Add("PageIndex", GetType(Integer))
            ds.Tables("Data").Columns.Add("ID", GetType(PageElementsType))
            ds.Tables("Data").Columns.Add("Index", GetType(Integer))
            ds.Tables("Data").Columns.Add("ImageView", GetType(TemplatesImageView))
            ds.Tables("Data").Columns.Add("RotateAngle", GetType(String))
            ds.Tables("Data").Columns.Add("Flip", GetType(TemplatesImageFlip))
            ds.Tables("Data").Columns.Add("BackColor", GetType(String))
            ds.Tables("Data").Columns.Add("ShapeType", GetType(TemplatesShape))
            ds.Tables("Data").Columns.Add("ShadowType", GetType(TemplatesShadow))
            ds.Tables("Data").Columns.Add("ShadowColor", GetType(String))
            ds.Tables("Data").Columns.Add("GlowColor", GetType(String))
            ds.Tables("Data").Columns.Add("GlowFrame", GetType(String))
            ds.Tables("Data").Columns.Add("D3", GetType(String))
            ds.Tables("Data").Columns.Add("SuperGloss", GetType(String))
            ds.Tables("Data").Columns.Add("FrameColor", GetType(String))
            ds.Tables("Data").Columns.Add("FrameSize", GetType(String))
            ds.Tables("Data").Columns.Add("EffectsType", GetType(Long))
            ds.Tables("Data").Columns.Add("RTL", GetType(Integer))
            ds.Tables("Data").Columns.Add("FontColor", GetType(String))
            ds.Tables("Data").Columns.Add("FontStyles", GetType(String))
            ds.Tables("Data").Columns.Add("FontUnit", GetType(String))
            ds.Tables("Data").Columns.Add("FontSize", GetType(String))
            ds.Tables("Data").Columns.Add("FontName", GetType(String))
            ds.Tables("Data").Columns.Add("FontHeight", GetType(String))
            ds.Tables("Data").Columns.Add("TextAlign", GetType(ContentAlignment))
            ds.Tables("Data").Columns.Add("LockProportionType", GetType(TemplatesLockProportion))
            ds.Tables("Data").Columns.Add("LockType", GetType(TemplatesLock))
            ds.Tables("Data").Columns.Add("X", GetType(String))
            ds.Tables("Data").Columns.Add("Y", GetType(String))
            ds.Tables("Data").Columns.Add("Width", GetType(String))
            ds.Tables("Data").Columns.Add("Height", GetType(String))
            ds.Tables("Data").Columns.Add("CropX", GetType(String))
            ds.Tables("Data").Columns.Add("CropY", GetType(String))
            ds.Tables("Data").Columns.Add("CropWidth", GetType(String))
            ds.Tables("Data").Columns.Add("CropHeight", GetType(String))
            ds.Tables("Data").Columns.Add("TextString", GetType(String))
            ds.Tables("Data").Columns.Add("FileName", GetType(String))

            ' Main is expected to hold one row; every reader below uses Rows(0) only.
            ds.Tables.Add("Main")
            ds.Tables("Main").Columns.Add("AlbumID", GetType(String))
            ds.Tables("Main").Columns.Add("Version", GetType(String))
            ds.Tables("Main").Columns.Add("AlbumWidth", GetType(String))
            ds.Tables("Main").Columns.Add("AlbumHeight", GetType(String))
            ds.Tables("Main").Columns.Add("AlbumDirection", GetType(String))
            ds.Tables("Main").Columns.Add("PageCount", GetType(String))
            ds.Tables("Main").Columns.Add("SN", GetType(String))
            ds.Tables("Main").Columns.Add("FirstTransparent", GetType(String))
            ds.Tables("Main").Columns.Add("LastTransparent", GetType(String))
            ds.Tables("Main").Columns.Add("Name", GetType(String))
            ds.Tables("Main").Columns.Add("Location", GetType(String))
            ds.Tables("Main").Columns.Add("Date", GetType(String))
            ds.Tables("Main").Columns.Add("Photographer", GetType(String))
            ds.Tables("Main").Columns.Add("LastPage", GetType(String))
            ds.Tables("Main").Columns.Add("OrderData", GetType(String))
            ds.Tables("Main").Columns.Add("FoldingList", GetType(String))
        End Sub

        ''' <summary>
        ''' True when the page's last foreground, under key TemplateForegroundCount, is wider than
        ''' albumWidth; only the width is compared, not X. A page without foregrounds gives False
        ''' without reading the list.
        ''' </summary>
        Public Function IsDoubleForeground(ByVal page As Integer, ByVal albumWidth As Integer) As Boolean
            Dim htP As PageProperty
            htP = Me(page)
            If htP.TemplateForegroundCount > 0 AndAlso htP.TemplateForegroundList(htP.TemplateForegroundCount).Width > albumWidth Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' True as soon as the background or any frame, keys 0 to TemplateCount, starts left of 0
        ''' or ends right of albumWidth. Example with albumWidth 1000: X 600 and Width 500 end at
        ''' 1100, so the page counts as double; X 0 and Width 1000 end exactly at 1000 and do not.
        ''' </summary>
        Public Function IsDoubleTemplates(ByVal page As Integer, ByVal albumWidth As Integer) As Boolean
            Dim htP As PageProperty
            Dim tp
            Dim tc_i As Integer

            htP = Me(page)
            For tc_i = 0 To htP.TemplateCount
                tp = htP.TemplateList(tc_i)
                If tp.X < 0 OrElse tp.X + tp.Width > albumWidth Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Same edge test as IsDoubleTemplates, extended to the foreground and text lists; it
        ''' returns at the first element found outside 0 to albumWidth. GetDblPageList applies the
        ''' same rule to every page at once.
        ''' </summary>
        Public Function IsDoublePage(ByVal page As Integer, ByVal albumWidth As Integer) As Boolean
            Dim htP As PageProperty = Me(page)
            Dim tp
            Dim tc_i As Integer

            'Background
            For tc_i = 0 To htP.TemplateCount
                tp = htP.TemplateList(tc_i)
                If tp.X < 0 OrElse tp.X + tp.Width > albumWidth Then
                    Return True
                End If
            Next

            'Foregrounds
            tc_i = 1
            ' Foreground and text keys start at 1, so these loops begin at 1, while the frame loop
            ' begins at 0 with the background.
            Do While tc_i <= htP.TemplateForegroundCount
                tp = htP.TemplateForegroundList(tc_i)
                If tp.X < 0 OrElse tp.X + tp.Width > albumWidth Then
                    Return True
                End If
                tc_i = tc_i + 1
            Loop

            'Text
            tc_i = 1
            Do While tc_i <= htP.TemplateTextCount
                tp = htP.TemplateTextList(tc_i)
                If tp.X < 0 OrElse tp.X + tp.Width > albumWidth Then
                    Return True
                End If
                tc_i = tc_i + 1
            Loop
            Return False
        End Function

        ''' <summary>
        ''' Writes the whole album to fName as XML. For each page it writes one Data row per
        ''' element, in the order background, frames, foregrounds, texts, and then it writes the
        ''' single Main row. The private Load rebuilds the lists from exactly this row order, so the
        ''' order must be kept. isFrg only changes how the last frame's background colour is stored.
        ''' </summary>
        Public Sub Save(ByVal fName As String, Optional ByVal isFrg As Boolean = False)
            Dim ds As New DataSet
            Dim nr As DataRow
            Dim sd
            Dim i As Integer
            Dim j As Integer
            Dim c As Integer
            Dim nd As Integer
            Dim ap As AlbumProperty

            ' Pages are keys 1 to Count-1; the one remaining key is Main.
            nd = MyBase.Count - 1
            ap = Me("Main")
            InitTables(ds)

            For i = 1 To nd
                c = Me(i).TemplateCount
                For j = 0 To c
                    sd = Me(i).TemplateList(j)
                    nr = ds.Tables("Data").NewRow
                    nr("PageIndex") = i
                    nr("ID") = sd.ID
                    nr("Index") = j
                    nr("ImageView") = sd.ImageView
                    ' Numbers are stored as text in the pattern 00000E-0, a five-digit mantissa
                    ' with a power of ten; for example 123.4 becomes 12340E-2. A value with more
                    ' than five significant digits is rounded to five.
                    nr("RotateAngle") = Format(sd.RotateAngle, "00000E-0")
                    nr("Flip") = sd.Flip
                    nr("BackColor") = sd.BackColor.ToArgb
                    ' With isFrg, on a page with no foregrounds, the last frame (j = c) whose
                    ' background ARGB is -1 is written as 0, an ARGB with zero alpha. On a page
                    ' with no frames, this last frame is the background itself.
                    If isFrg AndAlso Me(i).TemplateForegroundCount = 0 AndAlso j = c AndAlso sd.BackColor.ToArgb = -1 Then
                        nr("BackColor") = 0
                    End If
                    nr("ShapeType") = sd.ShapeType
                    nr("ShadowType") = sd.ShadowType
                    nr("ShadowColor") = sd.ShadowColor.ToArgb
                    nr("GlowColor") = sd.GlowColor.ToArgb
                    nr("GlowFrame") = sd.GlowFrame.ToArgb
                    nr("D3") = If(sd.D3, 1, 0)
                    nr("SuperGloss") = IIf(sd.SuperGloss, 1, 0)
                    nr("FrameSize") = sd.FrameSize
                    nr("FrameColor") = sd.FrameColor.ToArgb
                    nr("EffectsType") = sd.EffectsType
                    nr("LockProportionType") = sd.LockProportionType
                    nr("LockType") = sd.LockType
                    nr("X") = Format(sd.X, "00000E-0")
                    nr("Y") = Format(sd.Y, "00000E-0")
                    nr("Width") = Format(sd.Width, "00000E-0")
                    nr("Height") = Format(sd.Height, "00000E-0")
                    nr("CropX") = Format(sd.CropX, "00000E-0")
                    nr("CropY") = Format(sd.CropY, "00000E-0")
                    nr("CropWidth") = Format(sd.CropWidth, "00000E-0")
                    nr("CropHeight") = Format(sd.CropHeight, "00000E-0")
                    nr("FileName") = sd.FileName
                    ds.Tables("Data").Rows.Add(nr)
                Next

                ' Foregrounds get the same image fields as frames, with Index counting from 1; the
                ' isFrg colour rule does not apply to them.
                c = Me(i).TemplateForegroundCount
                For j = 1 To c
                    sd = Me(i).TemplateForegroundList(j)
                    nr = ds.Tables("Data").NewRow
                    nr("PageIndex") = i
                    nr("ID") = sd.ID
                    nr("Index") = j
                    nr("ImageView") = sd.ImageView
                    nr("RotateAngle") = Format(sd.RotateAngle, "00000E-0")
                    nr("Flip") = sd.Flip
                    nr("BackColor") = sd.BackColor.ToArgb
                    nr("ShapeType") = sd.ShapeType
                    nr("ShadowType") = sd.ShadowType
                    nr("ShadowColor") = sd.ShadowColor.ToArgb
                    nr("GlowColor") = sd.GlowColor.ToArgb
                    nr("GlowFrame") = sd.GlowFrame.ToArgb
                    nr("D3") = IIf(sd.D3, 1, 0)
                    nr("SuperGloss") = IIf(sd.SuperGloss, 1, 0)
                    nr("FrameSize") = sd.FrameSize
                    nr("FrameColor") = sd.FrameColor.ToArgb
                    nr("EffectsType") = sd.EffectsType
                    nr("LockProportionType") = sd.LockProportionType
                    nr("LockType") = sd.LockType
                    nr("X") = Format(sd.X, "00000E-0")
                    nr("Y") = Format(sd.Y, "00000E-0")
                    nr("Width") = Format(sd.Width, "00000E-0")
                    nr("Height") = Format(sd.Height, "00000E-0")
                    nr("CropX") = Format(sd.CropX, "00000E-0")
                    nr("CropY") = Format(sd.CropY, "00000E-0")
                    nr("CropWidth") = Format(sd.CropWidth, "00000E-0")
                    nr("CropHeight") = Format(sd.CropHeight, "00000E-0")
                    nr("FileName") = sd.FileName
                    ds.Tables("Data").Rows.Add(nr)
                Next

                ' Text rows fill only the text, colour, shadow, effect and geometry columns. The
                ' image columns, such as FileName, Flip and the crop values, stay DBNull, and Load
                ' reads those only for non-text rows.
                c = Me(i).TemplateTextCount
                For j = 1 To c
                    sd = Me(i).TemplateTextList(j)
                    nr = ds.Tables("Data").NewRow
                    nr("PageIndex") = i
                    nr("ID") = sd.ID
                    nr("Index") = j
                    nr("RTL") = sd.RTL
                    nr("FontColor") = sd.FontColor.ToArgb

                    ' FontStyles and FontUnit are written as their integer enum values.
                    nr("FontStyles") = CInt(sd.FontStyles)
                    nr("FontUnit") = CInt(sd.FontUnit)
                    nr("FontSize") = Format(sd.FontSize, "00000E-0")
                    nr("FontName") = sd.FontName
                    nr("FontHeight") = Format(sd.FontHeight, "00000E-0")
                    nr("TextAlign") = sd.TextAlign
                    nr("TextString") = sd.TextString
                    nr("SuperGloss") = IIf(sd.SuperGloss, 1, 0)

                    nr("RotateAngle") = Format(sd.RotateAngle, "00000E-0")
                    nr("BackColor") = sd.BackColor.ToArgb
                    nr("ShadowType") = sd.ShadowType
                    nr("ShadowColor") = sd.ShadowColor.ToArgb
                    nr("EffectsType") = sd.EffectsType

                    nr("X") = Format(sd.X, "00000E-0")
                    nr("Y") = Format(sd.Y, "00000E-0")
                    nr("Width") = Format(sd.Width, "00000E-0")
                    nr("Height") = Format(sd.Height, "00000E-0")
                    ds.Tables("Data").Rows.Add(nr)
                Next
            Next

            ' Album settings go into the single Main row; OrderData is always written empty here.
            nr = ds.Tables("Main").NewRow
            nr("AlbumID") = CInt(ap.AlbumID)
            nr("Version") = ap.Version
            nr("AlbumWidth") = Format(CSng(ap.AlbumWidth), "00000E-0")
            nr("AlbumHeight") = Format(CSng(ap.AlbumHeight), "00000E-0")
            nr("AlbumDirection") = ap.AlbumDirection
            nr("PageCount") = ap.PageCount
            nr("SN") = ap.SN
            nr("FirstTransparent") = ap.FirstTransparent
            nr("LastTransparent") = ap.LastTransparent
            nr("Name") = ap.Name
            nr("Location") = ap.Location
            nr("Date") = ap.CreateDate
            nr("Photographer") = ap.Photographer
            nr("OrderData") = ""
            nr("FoldingList") = ap.FoldingList
            nr("LastPage") = ap.LastPage

            ds.Tables("Main").Rows.Add(nr)
            ' IgnoreSchema writes the data only, so on reading, the column types come from
            ' InitTables or from schema inference.
            ds.WriteXml(fName, XmlWriteMode.IgnoreSchema)

            ' The file is read straight back as a check. If that read throws, the same data is
            ' written once more and a second failure is ignored, so this step never raises an
            ' error out of Save.
            With New DataSet
                Try
                    .ReadXml(fName, XmlReadMode.InferSchema)
                Catch ex As Exception
                    Try
                        ds.WriteXml(fName, XmlWriteMode.IgnoreSchema)
                    Catch ex2 As Exception

                    End Try
                End Try

                .Dispose()
            End With
            ds.Dispose()
            ds = Nothing
        End Sub

        ''' <summary>
        ''' Loads an album file from disk. It returns False when the file is missing, when Main has
        ''' no Version column or its Val is below 500, or when any read step throws. If the private
        ''' Load fails on the inferred tables, LoadPrev reads the file again with typed columns and
        ''' fills missing values with defaults. The private Load is then tried once more.
        ''' </summary>
        Public Function Load(ByVal fName As String) As Boolean
            Dim ds As New DataSet

            If Not IO.File.Exists(fName) Then
                Return False
            End If
            Try
                ds.ReadXml(fName, XmlReadMode.InferSchema)
                ' Val reads only the leading number: a Version of 480 gives 480 and is refused,
                ' and 4.0.0 gives 4 and is refused too. A Main table that is absent or has no rows
                ' throws here and ends in the Catch with False.
                If Not ds.Tables("Main").Columns.Contains("Version") OrElse
                    Val(ds.Tables("Main").Rows(0).Item("Version")) < Val("500") Then

                    ds.Dispose()
                    ds = Nothing
                    Return False
                End If

                ' The private Load takes ds ByRef and disposes it and sets it to Nothing whether
                ' it succeeds or fails, so ds cannot be reused after this call; LoadPrev supplies
                ' a new set.
                If Not Load(ds) Then
                    ds = LoadPrev(fName)
                    If Not Load(ds) Then
                        Return False
                    End If
                End If

            Catch ex As Exception
                ds = Nothing
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Loads one album from a stream. InitTables runs first so that ReadXml puts the values
        ''' into the typed columns. A read error returns False; otherwise the result of the private
        ''' Load is returned. This path has no version check and no LoadPrev fallback.
        ''' </summary>
        Public Function Load(ByVal fName As IO.Stream) As Boolean
            Dim ds As New DataSet

            Try
                InitTables(ds)
                ds.ReadXml(fName, XmlReadMode.InferSchema)
            Catch ex As Exception
                ds.Dispose()
                ds = Nothing
                Return False
            End Try

            Return Load(ds)
        End Function

        ''' <summary>
        ''' Joins several album streams into one set. The first stream is read as it is; each later
        ''' one is read into its own DataSet, its page numbers are shifted past the pages read so
        ''' far, and its Data rows are merged in. Example: a first album of 10 pages and a second of
        ''' 6 give PageIndexList 0, 10; the second album's pages 1 to 6 become 11 to 16, and
        ''' PageCount becomes 16. Apart from PageCount, only the first stream's Main row is kept.
        ''' </summary>
        Public Function Load(ByVal fileStreamList As List(Of IO.Stream)) As Boolean
            Dim ds As New DataSet

            Try
                InitTables(ds)
                PageIndexList = New List(Of Integer)
                PageIndexList.Add(0)
                For Each fName In fileStreamList
                    ' The branch depends on whether Data, the first table InitTables adds, already
                    ' has rows. So if the first stream has no element rows, the next stream is
                    ' also read directly rather than offset.
                    If ds.Tables IsNot Nothing AndAlso ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows IsNot Nothing AndAlso ds.Tables(0).Rows.Count <> 0 Then
                        Dim ds1 As New DataSet
                        InitTables(ds1)
                        ds1.ReadXml(fName, XmlReadMode.InferSchema)
                        ' startIndex is the running page total kept in the first Main row, which
                        ' is raised at the end of each pass.
                        Dim startIndex As Integer = CInt(ds.Tables("Main").Rows(0).Item("PageCount"))
                        PageIndexList.Add(startIndex)
                        For Each dr As DataRow In ds1.Tables("Data").Rows
                            Dim pgIndx As Integer = CInt(dr("PageIndex"))
                            dr("PageIndex") = (startIndex + pgIndx).ToString
                        Next
                        ' The shifted rows are appended by Merge, and AcceptChanges then marks
                        ' every row in Data as unchanged.
                        ds.Tables("Data").Merge(ds1.Tables("Data"), True)
                        ds.Tables("Data").AcceptChanges()

                        Dim pgCount As Integer = CInt(ds1.Tables("Main").Rows(0).Item("PageCount"))
                        ds.Tables("Main").Rows(0).Item("PageCount") = startIndex + pgCount
                    Else
                        ds.ReadXml(fName, XmlReadMode.InferSchema)
                    End If
                Next
            Catch ex As Exception
                ds.Dispose()
                ds = Nothing
                Return False
            End Try

            Return Load(ds)
        End Function

        ''' <summary>
        ''' Rebuilds the page set from a filled DataSet. It clears the table and walks the Data rows
        ''' in order. A row with Index 0 starts a page with empty frame, foreground and text lists,
        ''' and every other row is added under the next key of its own list. Keys therefore come
        ''' from row order, and the stored Index is used only to spot 0. Main is then read column by
        ''' column, with a default in place of each DBNull. On failure it returns False, and the
        ''' pages read so far stay in the set without a Main entry.
        ''' </summary>
        Private Function Load(ByRef ds As DataSet) As Boolean
            Dim ipt As Integer
            Dim page As Integer
            Dim tmIndex As Integer
            Dim vId
            Dim tm
            Dim hp As PageProperty
            Dim ap As New AlbumProperty

            MyBase.Clear()

            Try
                For ipt = 0 To ds.Tables("Data").Rows.Count - 1
                    vId = ds.Tables("Data").Rows(ipt).Item("ID")

                    ' The forced type also decides below which fields are read and which list the
                    ' element joins.
                    If ForceForegroundType Then
                        vId = PageElementsType.ForegroundType
                    End If

                    tm = Nothing
                    ' Text rows become TextProperty and all other types TemplateProperty; the
                    ' members are then set late-bound, which Option Strict Off permits.
                    If vId = PageElementsType.TextType Then
                        tm = CType(tm, TextProperty)
                    Else
                        tm = CType(tm, TemplateProperty)
                    End If

                    page = ds.Tables("Data").Rows(ipt).Item("PageIndex")
                    If ForceForegroundType Then
                        page = 1
                    End If
                    tmIndex = ds.Tables("Data").Rows(ipt).Item("Index")
                    ' hp is the page's current entry; it is changed for this row and written back
                    ' with Me(page) = hp at the end of the row.
                    hp = Me(page)

                    tm.ID = vId
                    tm.PageIndex = page
                    tm.Index = tmIndex

                    If vId = PageElementsType.TextType Then

                        tm.RTL = ds.Tables("Data").Rows(ipt).Item("RTL")
                        tm.FontColor = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("FontColor"))
                        tm.FontStyles = ds.Tables("Data").Rows(ipt).Item("FontStyles")
                        tm.FontUnit = ds.Tables("Data").Rows(ipt).Item("FontUnit")
                        tm.FontSize = ds.Tables("Data").Rows(ipt).Item("FontSize")
                        tm.FontName = ds.Tables("Data").Rows(ipt).Item("FontName")
                        tm.FontHeight = ds.Tables("Data").Rows(ipt).Item("FontHeight")
                        tm.TextAlign = ds.Tables("Data").Rows(ipt).Item("TextAlign")
                        tm.TextString = ds.Tables("Data").Rows(ipt).Item("TextString")


                    Else
                        ' Background, frame and foreground rows all read the image fields.
                        ' FileName goes through Convert.ToString, so a DBNull name becomes an
                        ' empty string.
                        tm.ImageView = ds.Tables("Data").Rows(ipt).Item("ImageView")
                        tm.Flip = ds.Tables("Data").Rows(ipt).Item("Flip")
                        tm.ShapeType = ds.Tables("Data").Rows(ipt).Item("ShapeType")
                        tm.FrameSize = ds.Tables("Data").Rows(ipt).Item("FrameSize")
                        tm.FrameColor = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("FrameColor"))
                        tm.GlowColor = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("GlowColor"))
                        tm.GlowFrame = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("GlowFrame"))
                        tm.D3 = ds.Tables("Data").Rows(ipt).Item("D3")
                        tm.LockProportionType = ds.Tables("Data").Rows(ipt).Item("LockProportionType")
                        tm.LockType = ds.Tables("Data").Rows(ipt).Item("LockType")
                        tm.CropX = ds.Tables("Data").Rows(ipt).Item("CropX")
                        tm.CropY = ds.Tables("Data").Rows(ipt).Item("CropY")
                        tm.CropHeight = ds.Tables("Data").Rows(ipt).Item("CropHeight")
                        tm.CropWidth = ds.Tables("Data").Rows(ipt).Item("CropWidth")
                        tm.FileName = Convert.ToString(ds.Tables("Data").Rows(ipt).Item("FileName"))
                    End If

                    ' These fields are read for every kind of element. A value that cannot be
                    ' converted to its member throws here. That throw ends in the Catch below, and
                    ' Load(fName) then retries through LoadPrev.
                    tm.RotateAngle = ds.Tables("Data").Rows(ipt).Item("RotateAngle")
                    tm.BackColor = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("BackColor"))
                    tm.ShadowType = ds.Tables("Data").Rows(ipt).Item("ShadowType")
                    tm.ShadowColor = Color.FromArgb(ds.Tables("Data").Rows(ipt).Item("ShadowColor"))
                    tm.SuperGloss = ds.Tables("Data").Rows(ipt).Item("SuperGloss")
                    tm.EffectsType = ds.Tables("Data").Rows(ipt).Item("EffectsType")
                    tm.X = ds.Tables("Data").Rows(ipt).Item("X")
                    tm.Y = ds.Tables("Data").Rows(ipt).Item("Y")
                    tm.Height = ds.Tables("Data").Rows(ipt).Item("Height")
                    tm.Width = ds.Tables("Data").Rows(ipt).Item("Width")

                    ' A row with Index 0 is the background and must come first for its page,
                    ' because it replaces all three lists and resets their counts. Example: rows
                    ' background 0, frame 1, frame 2, foreground 1, text 1 give frame keys 0, 1,
                    ' 2, foreground key 1 and text key 1. Under ForceForegroundType, every page's
                    ' Index 0 row resets page 1 again and is stored under foreground key 0.
                    If tmIndex = 0 Then
                        hp.TemplateCount = 0
                        hp.TemplateList = New Hashtable
                        hp.TemplateForegroundCount = 0
                        hp.TemplateForegroundList = New Hashtable
                        hp.TemplateTextCount = 0
                        hp.TemplateTextList = New Hashtable
                    Else
                        If vId = PageElementsType.TemplateType Then
                            hp.TemplateCount += 1
                        ElseIf vId = PageElementsType.ForegroundType Then
                            hp.TemplateForegroundCount += 1
                        Else
                            hp.TemplateTextCount += 1
                        End If
                    End If

                    ' Each element is added under the count just raised, so keys stay contiguous
                    ' from 1, with key 0 for the background.
                    If vId = PageElementsType.TemplateType Then
                        hp.TemplateList.Add(hp.TemplateCount, tm)
                    ElseIf vId = PageElementsType.ForegroundType Then
                        hp.TemplateForegroundList.Add(hp.TemplateForegroundCount, tm)
                    Else
                        hp.TemplateTextList.Add(hp.TemplateTextCount, tm)
                    End If
                    Me(page) = hp
                Next

                ' Main fields are read only when their column exists, and each DBNull is replaced
                ' by a default: Version 4.0.0, sizes, direction and page count 0, texts empty,
                ' transparency flags False, LastPage 0.
                If ds.Tables("Main").Columns.Contains("Version") Then _
                    ap.Version = IIf(ds.Tables("Main").Rows(0).Item("Version") Is DBNull.Value, "4.0.0", ds.Tables("Main").Rows(0).Item("Version"))
                If ds.Tables("Main").Columns.Contains("AlbumWidth") Then _
                    ap.AlbumWidth = IIf(ds.Tables("Main").Rows(0).Item("AlbumWidth") Is DBNull.Value, "0", ds.Tables("Main").Rows(0).Item("AlbumWidth"))
                If ds.Tables("Main").Columns.Contains("AlbumHeight") Then _
                    ap.AlbumHeight = IIf(ds.Tables("Main").Rows(0).Item("AlbumHeight") Is DBNull.Value, "0", ds.Tables("Main").Rows(0).Item("AlbumHeight"))
                ' An AlbumID that is DBNull, or zero as checked next, is derived from the album's
                ' shape. A width above the height gives Horz1; otherwise, equal sizes included, it
                ' gives Vert1. Example: 3000 by 2000 gives Horz1.
                If ds.Tables("Main").Columns.Contains("AlbumID") Then _
                    ap.AlbumID = IIf(ds.Tables("Main").Rows(0).Item("AlbumID") Is DBNull.Value, _
                                     IIf(ap.AlbumWidth > ap.AlbumHeight, ProductTypeID.Horz1, ProductTypeID.Vert1), _
                                     ds.Tables("Main").Rows(0).Item("AlbumID"))
                If ap.AlbumID = 0 Then
                    ap.AlbumID = IIf(ap.AlbumWidth > ap.AlbumHeight, ProductTypeID.Horz1, ProductTypeID.Vert1)
                End If
                If ds.Tables("Main").Columns.Contains("AlbumDirection") Then _
                    ap.AlbumDirection = IIf(ds.Tables("Main").Rows(0).Item("AlbumDirection") Is DBNull.Value, "0", ds.Tables("Main").Rows(0).Item("AlbumDirection"))
                If ds.Tables("Main").Columns.Contains("PageCount") Then
                    ap.PageCount = IIf(ds.Tables("Main").Rows(0).Item("PageCount") Is DBNull.Value, "0", ds.Tables("Main").Rows(0).Item("PageCount"))
                    ' With ForceForegroundType, every element was placed on page 1, so the album
                    ' reports a single page.
                    If ForceForegroundType Then
                        ap.PageCount = 1
                    End If
                End If
                If ds.Tables("Main").Columns.Contains("SN") Then _
                    ap.SN = IIf(ds.Tables("Main").Rows(0).Item("SN") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("SN"))
                If ds.Tables("Main").Columns.Contains("FirstTransparent") Then _
                    ap.FirstTransparent = IIf(ds.Tables("Main").Rows(0).Item("FirstTransparent") Is DBNull.Value, False, ds.Tables("Main").Rows(0).Item("FirstTransparent"))
                If ds.Tables("Main").Columns.Contains("LastTransparent") Then _
                    ap.LastTransparent = IIf(ds.Tables("Main").Rows(0).Item("LastTransparent") Is DBNull.Value, False, ds.Tables("Main").Rows(0).Item("LastTransparent"))
                If ds.Tables("Main").Columns.Contains("Name") Then _
                    ap.Name = IIf(ds.Tables("Main").Rows(0).Item("Name") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("Name"))
                If ds.Tables("Main").Columns.Contains("Location") Then _
                    ap.Location = IIf(ds.Tables("Main").Rows(0).Item("Location") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("Location"))
                If ds.Tables("Main").Columns.Contains("Date") Then _
                    ap.CreateDate = IIf(ds.Tables("Main").Rows(0).Item("Date") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("Date"))
                If ds.Tables("Main").Columns.Contains("Photographer") Then _
                    ap.Photographer = IIf(ds.Tables("Main").Rows(0).Item("Photographer") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("Photographer"))
                If ds.Tables("Main").Columns.Contains("LastPage") Then _
                    ap.LastPage = IIf(ds.Tables("Main").Rows(0).Item("LastPage") Is DBNull.Value, 0, ds.Tables("Main").Rows(0).Item("LastPage"))
                If ds.Tables("Main").Columns.Contains("FoldingList") Then _
                    ap.FoldingList = IIf(ds.Tables("Main").Rows(0).Item("FoldingList") Is DBNull.Value, "", ds.Tables("Main").Rows(0).Item("FoldingList"))

                Me("Main") = ap

                ' ds is ByRef, so disposing it and setting it to Nothing also clears the caller's
                ' variable.
                ds.Dispose()
                ds = Nothing
            Catch ex As Exception
                ds.Dispose()
                ds = Nothing
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Repairs an older file. It reads fName into typed tables, stamps Main with
        ''' MainInit.AlbumVersion, and replaces every DBNull in the Data rows with a default for the
        ''' row's kind. It then writes the result back over fName, ignoring a write failure, and
        ''' returns the set for another private Load. Read errors are not caught here and reach the
        ''' caller's Catch.
        ''' </summary>
        Private Function LoadPrev(ByVal fName As String) As DataSet
            Dim ipt As Integer
            Dim ds As New DataSet
            Dim vId

            Dim oVersion As String
            oVersion = MainInit.AlbumVersion

            InitTables(ds)
            ds.ReadXml(fName, XmlReadMode.InferSchema)

            ' The stamped version is what the version check in Load(fName) reads on later loads of
            ' the rewritten file.
            ds.Tables("Main").Rows(0).Item("Version") = MainInit.AlbumVersion

            For ipt = 0 To ds.Tables("Data").Rows.Count - 1
                vId = ds.Tables("Data").Rows(ipt).Item("ID")
                ' As in the private Load, a forced foreground type makes every row take the image
                ' defaults below.
                If ForceForegroundType Then
                    vId = PageElementsType.ForegroundType
                End If

                ' Text defaults come from SystemFonts.DefaultFont for unit, size, name and height;
                ' the colour defaults to Color.Black, the alignment to MiddleCenter and the text
                ' to empty.
                If vId = PageElementsType.TextType Then
                    vId = ds.Tables("Data").Rows(ipt).Item("RTL")
                    ds.Tables("Data").Rows(ipt).Item("RTL") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontColor")
                    ds.Tables("Data").Rows(ipt).Item("FontColor") = IIf(vId Is DBNull.Value, Color.Black.ToArgb, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontStyles")
                    ds.Tables("Data").Rows(ipt).Item("FontStyles") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontUnit")
                    ds.Tables("Data").Rows(ipt).Item("FontUnit") = IIf(vId Is DBNull.Value, CInt(SystemFonts.DefaultFont.Unit), vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontSize")
                    ds.Tables("Data").Rows(ipt).Item("FontSize") = IIf(vId Is DBNull.Value, Format(SystemFonts.DefaultFont.Size, "00000E-0"), vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontName")
                    ds.Tables("Data").Rows(ipt).Item("FontName") = IIf(vId Is DBNull.Value, SystemFonts.DefaultFont.Name, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FontHeight")
                    ds.Tables("Data").Rows(ipt).Item("FontHeight") = IIf(vId Is DBNull.Value, SystemFonts.DefaultFont.Height, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("TextAlign")
                    ds.Tables("Data").Rows(ipt).Item("TextAlign") = IIf(vId Is DBNull.Value, ContentAlignment.MiddleCenter, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("TextString")
                    ds.Tables("Data").Rows(ipt).Item("TextString") = IIf(vId Is DBNull.Value, "", vId)
                Else
                    vId = ds.Tables("Data").Rows(ipt).Item("ImageView")
                    ds.Tables("Data").Rows(ipt).Item("ImageView") = IIf(vId Is DBNull.Value, TemplatesImageView.Crop, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("Flip")
                    ds.Tables("Data").Rows(ipt).Item("Flip") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("ShapeType")
                    ds.Tables("Data").Rows(ipt).Item("ShapeType") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FrameSize")
                    ds.Tables("Data").Rows(ipt).Item("FrameSize") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FrameColor")
                    ds.Tables("Data").Rows(ipt).Item("FrameColor") = IIf(vId Is DBNull.Value, CInt(0), vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("GlowColor")
                    ds.Tables("Data").Rows(ipt).Item("GlowColor") = IIf(vId Is DBNull.Value, CInt(0), vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("GlowFrame")
                    ds.Tables("Data").Rows(ipt).Item("GlowFrame") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("D3")
                    ds.Tables("Data").Rows(ipt).Item("D3") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("LockProportionType")
                    ds.Tables("Data").Rows(ipt).Item("LockProportionType") = IIf(vId Is DBNull.Value, 0, vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("LockType")
                    ds.Tables("Data").Rows(ipt).Item("LockType") = IIf(vId Is DBNull.Value, 0, vId)
                    ' Missing crop offsets become the text 00000E-0, and a missing crop size takes
                    ' the element's own Height or Width in the same pattern. This matches the crop
                    ' that SetCropSize sets for Stretch.
                    vId = ds.Tables("Data").Rows(ipt).Item("CropX")
                    ds.Tables("Data").Rows(ipt).Item("CropX") = IIf(vId Is DBNull.Value, "00000E-0", vId)
                    vId = ds.Tables("Data").Rows(ipt).Item("CropY")
                    ds.Tables("Data").Rows(ipt).Item("CropY") = IIf(vId Is DBNull.Value, "00000E-0", vId)
                    vId = ds.Tables("Data").Rows(ipt).Item("CropHeight")
                    ds.Tables("Data").Rows(ipt).Item("CropHeight") = IIf(vId Is DBNull.Value, Format(CSng(ds.Tables("Data").Rows(ipt).Item("Height")), "00000E-0"), vId)
                    vId = ds.Tables("Data").Rows(ipt).Item("CropWidth")
                    ds.Tables("Data").Rows(ipt).Item("CropWidth") = IIf(vId Is DBNull.Value, Format(CSng(ds.Tables("Data").Rows(ipt).Item("Width")), "00000E-0"), vId)

                    vId = ds.Tables("Data").Rows(ipt).Item("FileName")
                    ds.Tables("Data").Rows(ipt).Item("FileName") = IIf(vId Is DBNull.Value, "", vId)
                End If

                ' These defaults apply to every kind of row and cover the fields the private Load
                ' reads for all elements.
                vId = ds.Tables("Data").Rows(ipt).Item("RotateAngle")
                ds.Tables("Data").Rows(ipt).Item("RotateAngle") = IIf(vId Is DBNull.Value, 0, vId)

                vId = ds.Tables("Data").Rows(ipt).Item("BackColor")
                ds.Tables("Data").Rows(ipt).Item("BackColor") = IIf(vId Is DBNull.Value, 0, vId)

                vId = ds.Tables("Data").Rows(ipt).Item("ShadowType")
                ds.Tables("Data").Rows(ipt).Item("ShadowType") = IIf(vId Is DBNull.Value, 0, vId)

                vId = ds.Tables("Data").Rows(ipt).Item("ShadowColor")
                ds.Tables("Data").Rows(ipt).Item("ShadowColor") = IIf(vId Is DBNull.Value, 5, vId)

                vId = ds.Tables("Data").Rows(ipt).Item("EffectsType")
                ds.Tables("Data").Rows(ipt).Item("EffectsType") = IIf(vId Is DBNull.Value, 0, vId)

                vId = ds.Tables("Data").Rows(ipt).Item("SuperGloss")
                ds.Tables("Data").Rows(ipt).Item("SuperGloss") = IIf(vId Is DBNull.Value, 0, vId)

            Next
            ' The rewrite means later loads of fName find the filled values and the new version.
            Try
                ds.WriteXml(fName, XmlWriteMode.IgnoreSchema)
            Catch ex As Exception

            End Try
            Return ds
        End Function

        ''' <summary>
        ''' Replaces the contents with those of h, taking keys 1 to h.Count-1 as pages plus Main, so
        ''' h must use the same layout as this class. A page key missing from h is added with
        ''' Nothing as its value.
        ''' </summary>
        Public Sub SetHashtable(ByVal h As Hashtable)
            Dim i As Integer

            MyBase.Clear()

            For i = 1 To h.Count - 1
                MyBase.Add(i, h(i))
            Next
            MyBase.Add("Main", h("Main"))
        End Sub

        ''' <summary>
        ''' Returns one entry per page, in page order, with page 1 at list index 0. An entry is 1
        ''' when every element lies within 0 to AlbumWidth and 2 when any element crosses an edge.
        ''' The foreground and text lists are checked only while the result is still 1. Example with
        ''' AlbumWidth 1000: a page whose only out-of-range frame has X -20 adds 2.
        ''' </summary>
        Public Function GetDblPageList() As ArrayList
            Dim ts As Object
            Dim ap As AlbumProperty
            Dim i As Integer
            Dim j As Integer     'running on main shapes
            Dim c As Integer
            Dim sUk As Integer
            Dim nd As Integer
            Dim al As ArrayList

            al = New ArrayList
            nd = MyBase.Count - 1
            ap = Me("Main")
            For i = 1 To nd
                c = Me(i).TemplateCount
                sUk = 1
                For j = 0 To c
                    ts = Me(i).TemplateList(j)
                    ' The right edge is converted to Single before it is compared with AlbumWidth.
                    If ts.X < 0 OrElse CSng(ts.X + ts.Width) > ap.AlbumWidth Then
                        sUk = 2
                    End If
                Next
                If sUk = 1 Then
                    c = Me(i).TemplateForegroundCount
                    sUk = 1
                    For j = 1 To c
                        ts = Me(i).TemplateForegroundList(j)
                        If ts.X < 0 OrElse CSng(ts.X + ts.Width) > ap.AlbumWidth Then
                            sUk = 2
                        End If
                    Next
                End If
                If sUk = 1 Then
                    c = Me(i).TemplateTextCount
                    sUk = 1
                    For j = 1 To c
                        ts = Me(i).TemplateTextList(j)
                        If ts.X < 0 OrElse CSng(ts.X + ts.Width) > ap.AlbumWidth Then
                            sUk = 2
                        End If
                    Next
                End If
                al.Add(sUk)
            Next

            Return al
        End Function

        ''' <summary>
        ''' Collects every distinct non-empty file name of backgrounds, frames and foregrounds
        ''' across all pages, in first-seen order; texts have no file and are skipped.
        ''' ArrayList.Contains compares with Equals, which is case-sensitive for strings, so names
        ''' that differ only in case are both listed.
        ''' </summary>
        Public Function GetAllImages() As ArrayList
            Dim ts As TemplateProperty
            Dim i As Integer
            Dim j As Integer     'running on main shapes
            Dim c As Integer
            Dim ar As ArrayList
            Dim nd As Integer

            nd = MyBase.Count - 1
            ar = New ArrayList
            For i = 1 To nd
                c = Me(i).TemplateCount
                For j = 0 To c
                    ts = Me(i).TemplateList(j)

                    If ts.FileName.Length > 0 Then _
                        If Not ar.Contains(ts.FileName) Then _
                            ar.Add(ts.FileName)
                Next
                c = Me(i).TemplateForegroundCount
                For j = 1 To c
                    ts = Me(i).TemplateForegroundList(j)

                    If ts.FileName.Length > 0 Then _
                        If Not ar.Contains(ts.FileName) Then _
                            ar.Add(ts.FileName)
                Next
            Next

            Return ar
        End Function

        ''' <summary>
        ''' Sets the crop rectangle of frame index on page so that img shows according to the
        ''' frame's ImageView. Without an image, and for Stretch, the crop equals the frame: offset
        ''' 0, size Width by Height. Crop covers the frame and centres the overflow, and Fit keeps
        ''' the whole image inside the frame and centres it. The result is stored back into
        ''' TemplateList, and an index above TemplateCount does nothing.
        ''' </summary>
        Public Sub SetCropSize(ByVal page As Integer, ByVal index As Integer, ByRef img As Bitmap)
            Dim ts
            Dim sw As Single
            Dim sh As Single
            Dim tw As Single

            If index > Me(page).TemplateCount Then Exit Sub
            'rule: tis is an image, but crop coz is blank
            ts = MyBase.Item(page).TemplateList(index)
            If img Is Nothing Then
                ts.CropWidth = ts.Width
                ts.CropHeight = ts.Height
                ts.CropX = 0
                ts.CropY = 0
                Me(page).TemplateList(index) = ts
            Else
                'calculations: check padding
                sw = img.Width * 30  'Image Width
                sh = img.Height * 30
                ' An ImageView other than these three leaves the crop values as they were, though
                ' ts is still written back.
                Select Case ts.ImageView
                    Case TemplatesImageView.Crop
                        ' Example: a 600 by 300 frame and a 100 by 100 pixel image (ratio 2
                        ' against 1) take the frame width. The crop is 600 by 600, with CropX 0
                        ' and CropY -150, so the overflow is split above and below.
                        If ts.Width / ts.Height > sw / sh Then
                            ts.CropWidth = ts.Width
                            ts.CropHeight = sh * (ts.Width / sw)
                        Else
                            ts.CropHeight = ts.Height
                            ts.CropWidth = sw * (ts.Height / sh)
                        End If

                        ts.CropX = (ts.Width - ts.CropWidth) / 2
                        ts.CropY = (ts.Height - ts.CropHeight) / 2

                    Case TemplatesImageView.Fit

                        ' sw / (sw / ts.Width) is the frame width itself. With the same 600 by 300
                        ' frame and square image, 5 is not above 10, so the height is kept: the
                        ' crop is 300 by 300, with CropX 150 and CropY 0.
                        If sw / ts.Width > sh / ts.Height Then
                            tw = sw / sh
                            ts.CropWidth = sw / (sw / ts.Width)
                            ts.CropHeight = ts.CropWidth / tw
                        Else
                            tw = sh / sw
                            ts.CropHeight = sh / (sh / ts.Height)
                            ts.CropWidth = ts.CropHeight / tw
                        End If

                        ts.CropX = (ts.Width - ts.CropWidth) / 2
                        ts.CropY = (ts.Height - ts.CropHeight) / 2

                    Case TemplatesImageView.Stretch

                        ts.CropWidth = ts.Width
                        ts.CropHeight = ts.Height
                        ts.CropX = 0
                        ts.CropY = 0
                End Select
                Me(page).TemplateList(index) = ts
            End If
        End Sub

        ''' <summary>
        ''' The background is frame key 0.
        ''' </summary>
        Public Function GetBackground(ByVal page As Integer) As String
            Return GetTemplate(page, 0)
        End Function

        ''' <summary>
        ''' Returns the last foreground's file. On a page without foregrounds the index is 0, and
        ''' GetTemplateForeground then gives an empty string.
        ''' </summary>
        Public Function GetForeground(ByVal page As Integer) As String
            Return GetTemplateForeground(page, Me(page).TemplateForegroundCount)
        End Function

        Public Sub SetBackground(ByVal page As Integer, ByVal fName As String)
            SetTemplate(page, 0, fName)
        End Sub

        ''' <summary>
        ''' Returns the page's frames, keys 0 to TemplateCount, or, with isForeground, the
        ''' background followed by the foregrounds. In each returned element, the LOWRES\ segment
        ''' that LastIndexOf finds in the file name is removed; AddLOWRESDir is what inserts that
        ''' segment.
        ''' </summary>
        Public Function GetTemplates(ByVal page As Integer, ByVal isForeground As Boolean) As ArrayList
            Dim tp As TemplateProperty
            Dim al As ArrayList
            Dim ind As Integer
            Dim ind_2 As Integer
            Dim tm As Hashtable

            al = New ArrayList
            ind_2 = Me(page).TemplateCount
            tm = Me(page).TemplateList
            If isForeground = True Then
                ind_2 = Me(page).TemplateForegroundCount
                tm = Me(page).TemplateForegroundList
                ' Foreground keys start at 1, so item 0 is the background, as in the frames' list.
                For ind = 0 To ind_2
                    tp = If(ind = 0, Me(page).TemplateList(0), tm(ind))
                    If LastIndexOf(tp.FileName, "LOWRES\") > -1 Then
                        tp.FileName = tp.FileName.Remove(LastIndexOf(tp.FileName, "LOWRES\"), "LOWRES\".Length)
                    End If
                    al.Add(tp)
                Next
            Else
                ind_2 = Me(page).TemplateCount
                tm = Me(page).TemplateList
                For ind = 0 To ind_2
                    tp = tm(ind)
                    If LastIndexOf(tp.FileName, "LOWRES\") > -1 Then
                        tp.FileName = tp.FileName.Remove(LastIndexOf(tp.FileName, "LOWRES\"), "LOWRES\".Length)
                    End If
                    al.Add(tp)
                Next
            End If

            Return al
        End Function

        ''' <summary>
        ''' Returns the file of frame index, or an empty string when index exceeds TemplateCount or
        ''' when any lookup throws.
        ''' </summary>
        Public Function GetTemplate(ByVal page As Integer, ByVal index As Integer) As String
            Dim tm As TemplateProperty

            Try
                If index > Me(page).TemplateCount Then
                    Return ""
                End If

                tm = MyBase.Item(page).TemplateList(index)
                Return tm.FileName
            Catch ex As Exception
            End Try

            Return ""
        End Function

        ''' <summary>
        ''' Same lookup as GetTemplate, but it returns the whole property, or Nothing in the same
        ''' cases.
        ''' </summary>
        Public Function GetTemplateProperty(ByVal page As Integer, ByVal index As Integer) As TemplateProperty
            Dim tm As TemplateProperty

            Try
                If index <= Me(page).TemplateCount Then
                    tm = MyBase.Item(page).TemplateList(index)
                Else
                    tm = Nothing
                End If

                Return tm
            Catch ex As Exception
            End Try

            Return Nothing
        End Function

        Public Function GetTemplateForeground(ByVal page As Integer, ByVal index As Integer) As String
            Dim tm As TemplateProperty
            If index = 0 Then Return ""           'this is for frgd thumb
            If index > Me(page).TemplateForegroundCount Then Return ""
            tm = MyBase.Item(page).TemplateForegroundList(index)
            Return tm.FileName
        End Function

        ''' <summary>
        ''' Changes only the file name of frame index and stores the element back; an index above
        ''' TemplateCount is ignored.
        ''' </summary>
        Public Sub SetTemplate(ByVal page As Integer, ByVal index As Integer, ByVal fName As String)
            Dim tp As TemplateProperty


            If index > Me(page).TemplateCount Then Exit Sub
            tp = MyBase.Item(page).TemplateList(index)
            tp.FileName = fName
            Me(page).TemplateList(index) = tp
        End Sub

        ''' <summary>
        ''' Foreground version of SetTemplate; an index above TemplateForegroundCount is ignored.
        ''' </summary>
        Public Sub SetTemplateForeground(ByVal page As Integer, ByVal index As Integer, ByVal fName As String)
            Dim tp As TemplateProperty

            If index > Me(page).TemplateForegroundCount Then Exit Sub
            tp = MyBase.Item(page).TemplateForegroundList(index)
            tp.FileName = fName
            Me(page).TemplateForegroundList(index) = tp
        End Sub


        ''' <summary>
        ''' Renames every background, frame and foreground using oldFName to newFName across all
        ''' pages. Under Option Compare Text the comparison ignores case. maxW and maxH return the
        ''' largest Width and the largest Height among the renamed elements, each taken separately,
        ''' and stay 0 when nothing matched. Example: matches of 400 by 300 and 200 by 500 give maxW
        ''' 400 and maxH 500.
        ''' </summary>
        Public Sub ReplaceTemplate(ByVal oldFName As String,
                                   ByVal newFName As String,
                                   ByRef maxW As Single,
                                   ByRef maxH As Single)
            Dim sd
            Dim i As Integer
            Dim j As Integer
            Dim c As Integer
            Dim nd As Integer
            Dim fName As String

            nd = MyBase.Count - 1
            maxW = 0
            maxH = 0
            For i = 1 To nd
                c = Me(i).TemplateCount
                For j = 0 To c
                    sd = Me(i).TemplateList(j)
                    fName = sd.FileName
                    If fName = oldFName Then
                        sd.FileName = newFName
                        Me(i).TemplateList(j) = sd

                        If sd.Height > maxH Then maxH = sd.Height
                        If sd.Width > maxW Then maxW = sd.Width
                    End If
                Next
                c = Me(i).TemplateForegroundCount
                For j = 1 To c
                    sd = Me(i).TemplateForegroundList(j)
                    fName = sd.FileName
                    If fName = oldFName Then
                        sd.FileName = newFName
                        Me(i).TemplateForegroundList(j) = sd

                        If sd.Height > maxH Then maxH = sd.Height
                        If sd.Width > maxW Then maxW = sd.Width
                    End If
                Next
            Next

        End Sub

        Public Function GetPageData(ByVal page As Integer) As PageProperty
            Return Me(page)
        End Function

        ''' <summary>
        ''' Takes only the listed counts and lists from p into the stored page and writes it back
        ''' under page. The Hashtables are assigned, not rebuilt, so p and the set then refer to the
        ''' same lists.
        ''' </summary>
        Public Sub SetPageData(ByVal page As Integer, ByVal p As PageProperty)
            Dim ph As PageProperty

            ph = Me(page)
            ph.PageIndex = p.PageIndex
            ph.TemplateCount = p.TemplateCount
            ph.TemplateForegroundCount = p.TemplateForegroundCount
            ph.TemplateList = p.TemplateList
            ph.TemplateForegroundList = p.TemplateForegroundList
            ph.TemplateTextList = p.TemplateTextList
            ph.TemplateTextCount = p.TemplateTextCount
            Me(page) = ph
        End Sub

        Public Function GetTemplateCount(ByVal page As Integer) As Integer
            Return Me(page).TemplateCount
        End Function

        ''' <summary>
        ''' Unlike GetTemplateProperty, this getter and the size, location and text getters below do
        ''' not check index against the counts.
        ''' </summary>
        Public Function GetTemplateData(ByVal page As Integer, ByVal index As Integer) As TemplateProperty
            Return Me(page).TemplateList(index)
        End Function

        ''' <summary>
        ''' Sets the size of frame index and ignores an index above TemplateCount. h is an Integer,
        ''' so a fractional height is converted when it is passed.
        ''' </summary>
        Public Sub SetTemplateDataSize(ByVal page As Integer, ByVal index As Integer, ByVal w As Single, ByVal h As Integer)
            Dim tp As TemplateProperty

            If index > Me(page).TemplateCount Then Exit Sub
            tp = MyBase.Item(page).TemplateList(index)
            tp.Width = w
            tp.Height = h
            Me(page).TemplateList(index) = tp
        End Sub

        Public Function GetTemplateTextCount(ByVal page As Integer) As Integer
            Return Me(page).TemplateTextCount
        End Function

        ''' <summary>
        ''' Returns the text element under key index as Object, for late-bound use.
        ''' </summary>
        Public Function GetTemplateTextData(ByVal page As Integer, ByVal index As Integer)
            Return Me(page).TemplateTextList(index)
        End Function

        Public Function GetTemplateSize(ByVal page As Integer, ByVal index As Integer) As SizeF
            Dim tp As TemplateProperty
            Dim sf As SizeF

            tp = MyBase.Item(page).TemplateList(index)
            sf = New SizeF(tp.Width, tp.Height)
            Return sf
        End Function

        Public Function GetTemplateLocation(ByVal page As Integer, ByVal index As Integer) As PointF
            Dim tp As TemplateProperty
            Dim sp As PointF

            tp = MyBase.Item(page).TemplateList(index)
            sp = New PointF(tp.X, tp.Y)
            Return sp
        End Function

        Public Function GetTemplateForegroundCount(ByVal page As Integer) As Integer
            Return Me(page).TemplateForegroundCount
        End Function

        Public Function GetTemplateForegroundData(ByVal page As Integer, ByVal index As Integer) As TemplateProperty
            Return Me(page).TemplateForegroundList(index)
        End Function

        ''' <summary>
        ''' Empties a page but keeps its background entry. The frames under keys 1 to TemplateCount
        ''' are removed. The background loses its file, effects and frame size, its frame and back
        ''' colours are set to ARGB 0 with zero alpha, and its shape becomes a rectangle. The
        ''' foreground and text lists are emptied and their counts set to 0. The background's
        ''' position and size are not touched.
        ''' </summary>
        Public Sub ClearPage(ByVal page As Integer)
            Dim tp As TemplateProperty
            Dim i As Integer
            Dim ph As PageProperty

            ph = Me(page)
            For i = 1 To ph.TemplateCount
                ph.TemplateList.Remove(i)
            Next
            tp = ph.TemplateList(0)
            tp.FileName = ""
            tp.EffectsType = 0
            tp.D3 = False
            tp.SuperGloss = False
            tp.ShapeType = TemplatesShape.Rectangle
            tp.FrameSize = 0
            tp.FrameColor = Color.FromArgb(0, 0, 0, 0)
            tp.BackColor = Color.FromArgb(0, 0, 0, 0)
            ph.TemplateList(0) = tp

            ph.TemplateCount = 0
            ph.TemplateForegroundCount = 0
            ph.TemplateForegroundList.Clear()
            ph.TemplateTextCount = 0
            ph.TemplateTextList.Clear()

            Me(page) = ph
        End Sub

        ''' <summary>
        ''' Removes only the key; TemplateCount and the other keys stay as they are. A key that is
        ''' not present is ignored by Hashtable.Remove.
        ''' </summary>
        Public Sub DeleteTemplate(ByVal page As Integer, ByVal index As Integer)
            Try
                Me(page).TemplateList.Remove(index)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Turns bare file names into full paths. A frame name marked (PANORAMA) or a foreground
        ''' name marked (FOREGROUND) points, without the marker, into the Backgrounds or Foregrounds
        ''' folder under CommonUtil.GetSaveAppDir(). Every other non-empty name goes under defDir's
        ''' LOWRES folder. defDir is joined as it is, so it needs a trailing separator: defDir
        ''' Album\ and name p1.jpg give Album\LOWRES\p1.jpg. Texts and empty names are left alone.
        ''' </summary>
        Public Sub AddLOWRESDir(ByVal defDir As String)
            Dim tp As TemplateProperty
            Dim i, j As Integer
            Dim page As Integer
            Dim name As String


            page = MyBase.Count - 1
            For i = 1 To page
                j = Me(i).TemplateCount
                For index = 0 To j
                    tp = Me(i).TemplateList(index)
                    name = tp.FileName
                    If name.Length > 0 Then
                        If IndexOf(name, "(PANORAMA)") >= 0 Then
                            tp.FileName = CommonUtil.GetSaveAppDir() + "\Backgrounds\" + name.Replace("(PANORAMA)", "")
                        Else
                            tp.FileName = defDir & "LOWRES\" & name
                        End If

                        Me(i).TemplateList(index) = tp
                    End If
                Next
                j = Me(i).TemplateForegroundCount
                For index = 1 To j
                    tp = Me(i).TemplateForegroundList(index)
                    name = tp.FileName
                    If name.Length > 0 Then
                        If IndexOf(name, "(FOREGROUND)") >= 0 Then
                            tp.FileName = CommonUtil.GetSaveAppDir() + "\Foregrounds\" + name.Replace("(FOREGROUND)", "")
                        Else
                            tp.FileName = defDir & "LOWRES\" & name
                        End If

                        Me(i).TemplateForegroundList(index) = tp
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Copies each existing order item file into path under the first free name from Cover0001
        ''' on, keeping its extension. The item's ItemData is then replaced with the new bare file
        ''' name. When aUpload is given, a .bmp item gets a .jpg name, and each copied file is also
        ''' appended to aUpload as a TemplateProperty with Width -1 and that name. An item whose
        ''' file does not exist is written back unchanged.
        ''' </summary>
        Public Sub ExportOrderFiles(ByVal path As String, ByVal aUpload As ArrayList, ByRef od As OrderData)
            Dim i As Integer
            Dim j As Integer
            Dim c As Integer
            Dim fName As String
            Dim nn As String
            Dim al As ArrayList
            Dim obData As OrdersBodyData
            Dim ts As TemplateProperty

            If od.OrderBodyDetail Is Nothing Then Exit Sub

            With od.OrderBodyDetail
                For i = 0 To .Count - 1
                    al = .Item(i)
                    For j = 0 To al.Count - 1
                        obData = al(j)
                        fName = obData.ItemData
                        If System.IO.File.Exists(fName) Then
                            c = 1
                            ' The loop stops at the first number whose name is free: if Cover0001
                            ' and Cover0002 exist, c ends at 3. If all 1000 names are taken, c
                            ' ends at 1001 and Cover1001 is used.
                            While c <= 1000
                                If System.IO.File.Exists(path & "\Cover" & Format(c, "0000") & IIf(Not aUpload Is Nothing AndAlso IO.Path.GetExtension(fName).ToLower = ".bmp", ".jpg", System.IO.Path.GetExtension(fName))) = False Then
                                    Exit While
                                End If
                                c = c + 1
                            End While
                            ' The name is built again with the same extension rule as the
                            ' existence test above.
                            nn = path & "\Cover" & Format(c, "0000") & IO.Path.GetExtension(fName)
                            If Not aUpload Is Nothing AndAlso IO.Path.GetExtension(nn).ToLower = ".bmp" Then
                                nn = IO.Path.ChangeExtension(nn, ".jpg")
                            End If
                            obData.ItemData = IO.Path.GetFileName(nn)

                            ' File.Copy overwrites any existing target and copies the bytes
                            ' unchanged, so a .bmp given a .jpg name keeps its bitmap content. The
                            ' copy also takes the source's attributes, which SetAttributes then
                            ' resets to Normal.
                            System.IO.File.Copy(fName, nn, True)
                            System.IO.File.SetAttributes(nn, IO.FileAttributes.Normal)

                            If Not aUpload Is Nothing Then
                                ts.Width = -1
                                ts.FileName = IO.Path.GetFileName(nn)
                                aUpload.Add(ts)
                            End If
                        End If
                        ' Writing obData back into al stores the updated ItemData in the order
                        ' list.
                        al(j) = obData
                    Next
                Next
            End With
        End Sub

        ''' <summary>
        ''' Default indexer for pages: Me(i) with an Integer returns the PageProperty stored under
        ''' i. Assigning stores the value under that key, adding the key when it is absent.
        ''' </summary>
        Default Public Overridable Overloads Property Item(ByVal page As Integer) As PageProperty
            Get
                Return MyBase.Item(page)
            End Get
            Set
                MyBase.Item(page) = Value

            End Set
        End Property

        ''' <summary>
        ''' String indexer, used for the Main entry; it returns Object, which callers convert, for
        ''' example to AlbumProperty.
        ''' </summary>
        Default Public Overridable Overloads Property Item(ByVal prop As String) As Object
            Get
                Return MyBase.Item(prop)
            End Get
            Set
                MyBase.Item(prop) = Value

            End Set
        End Property

        ''' <summary>
        ''' Packs the font files used by texts with non-empty text into path\Fonts.dat, skipping
        ''' fonts named in the FontsList resource. The archive is deleted again when nothing was
        ''' added, or when cancelFlag is found set before a page is processed. When no installed
        ''' fonts are listed, no archive is created.
        ''' </summary>
        Public Sub ExportFonts(ByVal path As String, ByRef cancelFlag As Boolean)
            Dim tp As TextProperty
            Dim i, j As Integer
            Dim page As Integer
            Dim fileName As String

            page = MyBase.Count - 1

            Dim fllist = New ArrayList
            ' GetFontsList fills fllist with the font file values and returns the matching font
            ' names, paired by index.
            Dim ftlist = GetFontsList(fllist)
            If ftlist.Count = 0 Then Exit Sub

            Dim stndFonts As New ArrayList
            ' The standard font list holds one name per line, split on CR LF.
            Dim sflist As String() = My.Resources.FontsList.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim zip As ZipFile
            zip = ZipFile.Create(path & "\Fonts.dat")
            ' BeginUpdate starts a batch of changes that CommitUpdate writes to the archive and
            ' AbortUpdate discards.
            zip.BeginUpdate()

            For i = 0 To sflist.Length - 1
                stndFonts.Add(sflist(i))
            Next

            For i = 1 To page
                ' cancelFlag is checked once per page, before that page's texts are processed.
                If cancelFlag Then
                    zip.AbortUpdate()
                    zip.Close()
                    IO.File.Delete(path & "\Fonts.dat")
                    Exit Sub
                End If
                j = Me(i).TemplateTextCount
                For index = 1 To j
                    tp = Me(i).TemplateTextList(index)
                    fileName = tp.TextString
                    If fileName.Length > 0 Then
                        CopyFonts(ftlist, fllist, stndFonts, zip, tp.FontName)
                    End If
                Next

            Next
            zip.CommitUpdate()
            If zip.Count = 0 Then
                zip.Close()
                IO.File.Delete(path & "\Fonts.dat")
            Else
                zip.Close()
            End If
        End Sub

        ''' <summary>
        ''' Reads the value names and data under the Fonts key of HKLM. Each name goes to the
        ''' returned list and its data to ff at the same index. Any registry error is swallowed,
        ''' leaving both lists as filled so far, possibly empty.
        ''' </summary>
        Private Function GetFontsList(ByRef ff As ArrayList) As ArrayList
            Dim keyMainParent As RegistryKey = Registry.LocalMachine
            Dim subKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts"
            Dim rk As RegistryKey
            Dim i As Integer
            Dim fl As New ArrayList

            Try
                rk = keyMainParent.OpenSubKey(subKey)
                For i = 0 To rk.ValueCount - 1
                    fl.Add(rk.GetValueNames()(i))
                    ff.Add(rk.GetValue(rk.GetValueNames()(i)))
                Next
                rk.Close()
            Catch ex As Exception
            End Try

            Return fl
        End Function

        ''' <summary>
        ''' Adds to the zip every font file whose registry name contains fontName, unless fontName
        ''' is in the standard list. The match is a substring test, so Arial also matches names such
        ''' as Arial Bold, and each of those files is added.
        ''' </summary>
        Private Sub CopyFonts(ByVal fl As ArrayList, ByVal ff As ArrayList, ByVal stndFonts As ArrayList, ByVal zFile As ZipFile, ByVal fontName As String)
            Dim i As Integer
            Dim str As String
            ' The folder is Fonts next to the System folder: a System folder of Windows\System32
            ' gives Windows\Fonts\.
            Dim progdir As String = IO.Path.GetDirectoryName(Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\Fonts\"

            For i = 0 To fl.Count - 1
                str = fl(i)
                If str.IndexOf(fontName) >= 0 Then
                    If Not stndFonts.Contains(fontName) Then
                        zFile.Add(progdir & ff(i))
                    End If
                End If
            Next
        End Sub

    End Class

End Module
