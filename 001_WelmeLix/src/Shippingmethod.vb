''' <summary>
''' Models one shipping option and rebuilds instances from XML text. CreateShippingmethodList splits
''' the text on the opening tag and puts that tag back on each piece that holds a closing tag. Each
''' piece goes to CreateShippingmethod, which cuts out its first element and deserializes it with
''' XmlSerializer. Pieces that fail are dropped.
''' </summary>
Public Class Shippingmethod

    Public Property ShippingID() As Integer
    Public Property RegionID() As Integer
    Public Property ShippName() As String
    Public Property ShippNameEn() As String

    Public Property Price() As Double



    ''' <summary>
    ''' The text form is only the English name, so it is Nothing while ShippNameEn is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ShippNameEn
    End Function

    Public Shared Function CreateShippingmethod(ByVal dataTextXml As String) As Shippingmethod
        Dim _Item As Shippingmethod = Nothing

        Try
            If Not String.IsNullOrWhiteSpace(dataTextXml) _
                   AndAlso dataTextXml.Contains("<Shippingmethod>") _
                   AndAlso dataTextXml.Contains("</Shippingmethod>") Then

                ' The cut runs from the opening tag up to the first closing tag, and that closing
                ' tag is appended again; "x<Shippingmethod>a</Shippingmethod>y" becomes
                ' "<Shippingmethod>a</Shippingmethod>".
                Dim newData As String = dataTextXml.Substring(dataTextXml.IndexOf("<Shippingmethod>"), dataTextXml.IndexOf("</Shippingmethod>") - dataTextXml.IndexOf("<Shippingmethod>")) & "</Shippingmethod>"
                Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Shippingmethod))
                'StringReader
                Using reader As System.IO.TextReader = New System.IO.StringReader(newData)
                    _Item = CType(ser.Deserialize(reader), Shippingmethod)
                End Using

            End If
        Catch ex As Exception

        End Try
        ' Any exception, such as malformed XML, is swallowed, so the caller only sees Nothing.
        Return _Item
    End Function


    Public Shared Function CreateShippingmethodList(ByVal textXml As String) As List(Of Shippingmethod)
        If Not String.IsNullOrWhiteSpace(textXml) _
                   AndAlso textXml.Contains("<Shippingmethod>") _
                   AndAlso textXml.Contains("</Shippingmethod>") Then

            Dim resultListShippingmethod As New List(Of Shippingmethod)
            ' The first piece is the text before the first tag. It has no closing tag, so the
            ' check below skips it.
            Dim arr As String() = textXml.Split(New String() {"<Shippingmethod>"}, StringSplitOptions.None)
            If arr.Length > 0 Then
                For Each s As String In arr
                    If s.Contains("</Shippingmethod>") Then
                        Dim _Shippingmethod As Shippingmethod = CreateShippingmethod("<Shippingmethod>" & s)
                        If _Shippingmethod IsNot Nothing Then
                            resultListShippingmethod.Add(_Shippingmethod)
                        End If
                    End If
                Next
            End If
            Return resultListShippingmethod

        Else
            ' Input without both tags gives Nothing, while input whose pieces all fail gives an
            ' empty list.
            Return Nothing
        End If

    End Function

End Class
