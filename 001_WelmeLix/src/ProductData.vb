' Holds one product record as public fields: album, region and size IDs, index, codes, name, two
' prices, an image link and two byte flags. ToString returns only the name.
Option Strict Off
Imports MySql
Imports MySql.Data.MySqlClient

#Region " Types "

Public Structure ProductData
    Dim AlbumID As Int32
    Dim RegionID As Int32
    Dim SizeID As Int32
    Dim ProductIndex As Int32
    Dim ItemCode As String
    Dim ProductBoundCode As String
    Dim ProductName As String
    Dim Price As Single
    Dim PricePage As Single
    Dim ImageLink As String
    Dim UserShow As Byte
    Dim IsActive As Byte

    Public Overrides Function ToString() As String
        Return ProductName
    End Function
End Structure


#End Region
