''' <summary>
''' Builds an ordered list of TemplateProperty values from this page's template table, whose entries
''' are keyed 1 to TemplateCount. The public GetTemplateProperties copies the entries through the
''' private overload. When AlbumDirection is 1, it sorts them with OrderTemplateProperties. For
''' double pages in that direction, it splits the templates into two groups first and sorts each
''' group on its own. Exceptions are swallowed, and the list as it stands is returned.
''' </summary>
Public Structure PageProperty

    Public PageIndex As Integer
    Public TemplateCount As Integer
    Public TemplateList As Hashtable
    Public TemplateForegroundCount As Integer
    Public TemplateForegroundList As Hashtable
    Public TemplateTextCount As Integer
    Public TemplateTextList As Hashtable

#Region "Method Functions"

    Public Function GetTemplateProperties(ByVal isDbl As Boolean, ByVal albumWidth As Integer) As List(Of TemplateProperty)
        Dim intIndex As Integer
        Dim listTemplate As List(Of TemplateProperty) = New List(Of TemplateProperty)

        Try

            If (isDbl = True) Then

                If CDbl(MainDataManager.AlbumMainProperty.AlbumDirection) = 1 Then

                    Dim listTemplateSrc As List(Of TemplateProperty) = New List(Of TemplateProperty)
                    Dim listTemplateDest As List(Of TemplateProperty) = New List(Of TemplateProperty)

                    For intIndex = 1 To TemplateCount
                        ' Width alone, not X plus Width, is compared. With albumWidth 500, a
                        ' template at X 600 goes to the first group, and one at X 100 with Width
                        ' 300 goes to the second.
                        If CType(TemplateList(intIndex), TemplateProperty).X > albumWidth OrElse CType(TemplateList(intIndex), TemplateProperty).Width > albumWidth Then
                            listTemplateSrc.Add(TemplateList(intIndex))
                        Else
                            listTemplateDest.Add(TemplateList(intIndex))
                        End If
                    Next

                    listTemplateSrc = OrderTemplateProperties(listTemplateSrc)
                    listTemplateDest = OrderTemplateProperties(listTemplateDest)

                    ' The whole first group precedes the second group, so the sorting applies only
                    ' within each group.
                    listTemplate.AddRange(listTemplateSrc)
                    listTemplate.AddRange(listTemplateDest)

                Else

                    listTemplate = GetTemplateProperties()

                End If

            Else

                listTemplate = GetTemplateProperties()
                If CDbl(MainDataManager.AlbumMainProperty.AlbumDirection) = 1 Then
                    listTemplate = OrderTemplateProperties(listTemplate)
                End If

            End If

        Catch ex As Exception

        End Try

        Return listTemplate

    End Function

    Private Function GetTemplateProperties() As List(Of TemplateProperty)
        Dim intIndex As Integer
        Dim listTemplate As List(Of TemplateProperty) = New List(Of TemplateProperty)

        Try
            ' TemplateCount, not the table's own size, bounds the loop, so the keys must run from
            ' 1 up to that count.
            For intIndex = 1 To Me.TemplateCount
                listTemplate.Add(Me.TemplateList.Item(intIndex))
            Next
        Catch ex As Exception
        End Try

        Return listTemplate

    End Function

    Private Function OrderTemplateProperties(srcList As List(Of TemplateProperty)) As List(Of TemplateProperty)

        Try

            ' Sorts by right edge, largest first, and then by smaller Y. For example, right edges
            ' of 400 and 300 put the 400 entry first.
            srcList = srcList.OrderByDescending(Function(x) x.X + x.Width).ThenBy(Function(y) y.Y).ToList()

        Catch ex As Exception

        End Try

        Return srcList

    End Function

#End Region

End Structure
