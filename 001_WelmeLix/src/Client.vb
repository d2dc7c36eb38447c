' Holds one client record and builds it from text that contains a <Client> XML element.
' CreateClient cuts out the first such element and deserializes it with XmlSerializer. It sets
' IsPopulate on the result, so callers can tell a loaded client from one made with New.
Imports System.IO
Imports System.Xml.Serialization

Public Class Client
    Public Property ClientCode As String
    Public Property DistrCode As Integer
    Public Property ClientName As String
    Public Property Address As String
    Public Property City As String
    Public Property Country As String
    Public Property Discount As Integer
    Public Property Zip As String
    Public Property Tel1 As String
    Public Property Tel2 As String
    Public Property Cell1 As String
    Public Property Fax1 As String
    Public Property Company As String
    Public Property Email As String
    Public Property WebSite As String
    Public Property Notes As String
    Public Property LoginName As String
    Public Property Password As String
    Public Property ShippingID As Integer
    Public Property ClientGroupID As Integer
    Public Property CreateDate As String
    Public Property IsPopulate As Boolean
    Public Property Distributor As Distributor

    Public Shared Function CreateClient(dataTextXml As String) As Client
        Dim client As Client = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(dataTextXml) Then
                If dataTextXml.Contains("</Client>") Then
                    ' The slice runs from the first "<Client>" up to the first "</Client>", which
                    ' is left out and then added back, so text around the element is dropped. For
                    ' "ab<Client>x</Client>z" the start is 2 and the end is 11, so the length is
                    ' 9, giving "<Client>x" plus "</Client>".
                    Dim clientXmlString As String = dataTextXml.Substring(dataTextXml.IndexOf("<Client>"), dataTextXml.IndexOf("</Client>") - dataTextXml.IndexOf("<Client>")) + "</Client>"
                    Dim xs As New XmlSerializer(GetType(Client))
                    Using textReader As TextReader = New StringReader(clientXmlString)
                        client = CType(xs.Deserialize(textReader), Client)
                        client.IsPopulate = True
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try

        Return client
    End Function


End Class
