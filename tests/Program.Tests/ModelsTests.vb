Imports System.IO
Imports System.Xml.Serialization
Imports BRIGHT_Framework.NExchange.NBrightMobile.NRequest
Imports BRIGHT_Framework.NExchange.NLivestock
Imports Xunit

Public Class ModelsTests

    <Fact>
    Public Sub Livestock_TransportWithRidesAnimalsAndTheirData_WrittenToXmlAndReadBack()
        ' Gewicht "612,5" and HBWaarde "7.1" are strings, so the round trip must keep their text
        ' exactly, comma and point alike.
        Dim lAnimal As New Dier With {.Diersoort = 3, .Landcode = "NL", .Levensnummer = "123456789", .Gewicht = "612,5",
            .Geneesmiddelen = New List(Of Geneesmiddel) From {New Geneesmiddel With {.GeneesmiddelNaam = "Pen", .AantalBehandelingen = "2"}},
            .HBMetingen = New List(Of HBMeting) From {New HBMeting With {.HBWaarde = "7.1"}},
            .Slacht = New List(Of Slachting) From {New Slachting With {.Koudgewicht = "250", .Seurop = "R"}}}
        Dim lTransport As New ExchangeVeehandel With {.BerichtVersie = "2", .HouderUBN = "1234567",
            .Ritten = New List(Of Rit) From {New Rit With {.AutoKenteken = "AB-12-CD", .AantalDieren = 1, .Dieren = New List(Of Dier) From {lAnimal}}}}
        ' XmlSerializer writes public properties as elements, with nested lists becoming nested
        ' elements.
        Dim lSerializer As New XmlSerializer(GetType(ExchangeVeehandel))
        Dim lWriter As New StringWriter()

        lSerializer.Serialize(lWriter, lTransport)
        Dim lBack As ExchangeVeehandel = CType(lSerializer.Deserialize(New StringReader(lWriter.ToString())), ExchangeVeehandel)

        ' The property name Levensnummer appears as the element name in the written XML.
        Assert.Contains("<Levensnummer>123456789</Levensnummer>", lWriter.ToString())
        Assert.Equal("1234567", lBack.HouderUBN)
        Dim lRide As Rit = Assert.Single(lBack.Ritten)
        Assert.Equal("AB-12-CD", lRide.AutoKenteken)
        Dim lDier As Dier = Assert.Single(lRide.Dieren)
        ' Diersoort is a Byte, so CByte(3) gives Assert.Equal two values of the same type.
        Assert.Equal(CByte(3), lDier.Diersoort)
        Assert.Equal("612,5", lDier.Gewicht)
        Assert.Equal("2", Assert.Single(lDier.Geneesmiddelen).AantalBehandelingen)
        Assert.Equal("7.1", Assert.Single(lDier.HBMetingen).HBWaarde)
        Assert.Equal("R", Assert.Single(lDier.Slacht).Seurop)
    End Sub

    <Fact>
    Public Sub RegiGroup_CloneCopiesDeep_SerialNumberStopsAt9999()
        ' pRegiGroupItems is usable right after construction. pSerialno set to 12345 reads back as
        ' 9999, so the property caps at 9999.
        Dim lGroup As New RegiGroup With {.pCode = "G1", .pRelationNumber = 42, .pSerialno = 12345}
        lGroup.pRegiGroupItems.Add(New RegiGroupItem With {.pScan = "NL 1234", .pSerialno = "12345"})
        Assert.Equal(9999, lGroup.pSerialno)

        ' Clone returns Object, hence the CType.
        Dim lCopy As RegiGroup = CType(lGroup.Clone(), RegiGroup)
        lCopy.pRegiGroupItems(0).pScan = "changed"
        lCopy.pRegiGroupItems.Add(New RegiGroupItem())

        Assert.Equal("G1", lCopy.pCode)
        Assert.Equal(42L, lCopy.pRelationNumber)
        Assert.Equal(9999, lCopy.pSerialno)
        ' The item's pSerialno is a string and keeps "12345"; only the group's number is capped.
        Assert.Equal("12345", lCopy.pRegiGroupItems(0).pSerialno)
        Assert.Equal("NL 1234", Assert.Single(lGroup.pRegiGroupItems).pScan)
    End Sub

End Class
