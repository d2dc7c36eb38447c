' Parses regions from XML text with XmlSerializer. CreateRegionList splits the text at each
' opening Region tag and puts the tag back on each piece. Each piece that holds a closing tag goes
' to CreateRegion, which cuts out the first Region element and deserializes it. Pieces that fail
' to parse are dropped. The list result is Nothing when the text has no opening tag, and an empty
' list when no piece parses.
Imports System.IO
Imports System.Xml.Serialization

Namespace Order
''' <summary>
''' Region class holds the region data for the order
''' </summary>
Public Class Region

    Public Property RegionID As Integer

    Public Property RegionName As String

    Public Property Notes As String

    Public Property Coin As String

    Public Property PriceListPath As String

    ''' <summary>
    ''' Returns the name, so a region shows by name wherever ToString is used.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return RegionName
    End Function

    Public Shared Function CreateRegion(ByVal dataTextXml As String) As Region
        Dim region As Region = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(dataTextXml) AndAlso dataTextXml.Contains("</Region>") Then
                ' The substring stops just before the closing tag, so the tag is appended again.
                ' If only a closing tag is present, IndexOf gives -1, Substring throws, and the
                ' result stays Nothing.
                Dim regionXml As String = dataTextXml.Substring(dataTextXml.IndexOf("<Region>"), dataTextXml.IndexOf("</Region>") - dataTextXml.IndexOf("<Region>")) & "</Region>"
                Dim serializer As New XmlSerializer(GetType(Region))
                Using reader As TextReader = New StringReader(regionXml)
                    region = CType(serializer.Deserialize(reader), Region)
                End Using
            End If
        Catch ex As Exception

        End Try
        Return region
    End Function
    ''' <summary>
    ''' Populate the region list from the textXml that contains all regions data by xml
    ''' </summary>
    ''' <param name="textXml">TextXml is xml content with list of regions in it</param>
    Public Shared Function CreateRegionList(ByVal textXml As String) As List(Of Region)
        If Not String.IsNullOrWhiteSpace(textXml) AndAlso textXml.Contains("<Region>") Then
            Dim regionList As New List(Of Region)
            ' Any text before the first opening tag becomes the first piece, and it is skipped
            ' unless it holds a closing tag.
            Dim splitedRegionList() = textXml.Split({"<Region>"}, StringSplitOptions.None)
            If splitedRegionList.Length > 0 Then
                For Each item In splitedRegionList
                    If item.Contains("</Region>") Then
                        Dim region = CreateRegion("<Region>" & item)
                        If region IsNot Nothing Then
                            regionList.Add(region)
                        End If
                    End If
                Next
            End If
            Return regionList
        End If
        Return Nothing
    End Function
End Class
End Namespace
