' Holds one distributor record and builds it from text that embeds a <Distributor> XML element. It
' uses the same cut-and-deserialize steps as Client.CreateClient but sets no populated flag.
Imports System.IO
Imports System.Xml.Serialization

Public Class Distributor
    Public Property DistrCode As Integer
    Public Property RegionID As Integer
    Public Property DistrName As String
    Public Property ContactName As String
    Public Property Address As String
    Public Property City As String
    Public Property Country As String
    Public Property Tel1 As String
    Public Property Cell1 As String
    Public Property Fax1 As String
    Public Property Email As String
    Public Property Discount As Integer
    Public Property IsActive As Integer

    Public Shared Function CreateDistributor(dataTextXml As String) As Distributor
        Dim client As Distributor = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(dataTextXml) Then
                If dataTextXml.Contains("</Distributor>") Then
                    ' Only the first <Distributor> element is kept, and everything before or after
                    ' it is dropped. The closing tag is cut off by the length sum and then added
                    ' back.
                    Dim clientXmlString As String = dataTextXml.Substring(dataTextXml.IndexOf("<Distributor>"), dataTextXml.IndexOf("</Distributor>") - dataTextXml.IndexOf("<Distributor>")) + "</Distributor>"
                    Dim xs As New XmlSerializer(GetType(Distributor))
                    Using textReader As TextReader = New StringReader(clientXmlString)
                        client = CType(xs.Deserialize(textReader), Distributor)
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try

        Return client
    End Function

End Class
