''' <summary>
''' Checks clsBook's regional totals, where unmatched store codes go, and its XML save and load.
''' Tests that read RoyaltyInAud call SetRates first, because the totals divide by the shared module
''' rates.
''' </summary>
Public Class clsBookTests

    Private Shared Sub SetRates()
        USD = 0.75
        UKP = 0.5
        INR = 50
        EUR = 0.6
    End Sub

    <Fact>
    Public Sub RoyaltyInAudSumsEachRegionOverItsRate()
        Call SetRates()
        Dim b As New clsBook
        Call b.AddRoyalty(10, "US")
        Call b.AddRoyalty(5, "US")
        Call b.AddRoyalty(10, "UK")
        Call b.AddRoyalty(100, "IN")
        Call b.AddRoyalty(6, "DE")
        ' Each region's sum is divided by its rate: US 15/0.75 = 20, UK 10/0.5 = 20, IN 100/50 = 2
        ' and DE 6/0.6 = 10, which gives 52.
        Assert.Equal(52.0, b.RoyaltyInAud(), 9)
    End Sub

    <Fact>
    Public Sub NegativeRegionAddsNothingAndUnknownStoresGoToEU()
        Call SetRates()
        Dim b As New clsBook
        Call b.AddRoyalty(-15, "US")
        Call b.AddRoyalty(1, "us")
        Call b.AddRoyalty(1, "")
        Call b.AddRoyalty(1, Nothing)
        ' The lowercase, empty and Nothing codes each go to the EU total, and the negative US
        ' amount adds nothing, so the total is 3/0.6 = 5.
        Assert.Equal(3.0, b.RoyaltyEU)
        Assert.Equal(5.0, b.RoyaltyInAud(), 9)
    End Sub

    <Fact>
    Public Sub SavedBookLoadsBackUnderAnotherCulture()
        Dim b As New clsBook
        b.ID = "B<7> & 'x'"
        b.EndMonth = New Date(2026, 11, 30, 23, 59, 58, 123).AddTicks(4567)
        b.StoreCode = "Amazon.de"
        b.ASIN = "B00ÄÖ"
        b.SWID = "sw" & vbCrLf & "42"
        b.TranType = "Sale"
        b.UnitsSold = 12
        b.UnitsLent = 3
        b.UnitsRefunded = -1
        b.NetUnits = 11
        b.FreeUnits = 4
        b.PercentBorrows = "12%"
        b.AvgList = 0.1 + 0.2
        b.CurrencyCode = "EUR"
        b.AverageOfferPrice = 1234.5678
        b.AverageFileSize = 1.0E-300
        b.AverageDelivery = -0.15
        b.Royalty = 2.0 / 3.0
        b.SmashWords = True
        b.Kobo = True

        Dim Before As CultureInfo = CultureInfo.CurrentCulture
        Dim xml As String
        Dim a As New clsBook
        Try
            ' Saving under a comma-decimal culture and loading under another shows that numbers
            ' and dates are written without regard to culture.
            CultureInfo.CurrentCulture = New CultureInfo("de-DE")
            xml = b.DataAsXML()
            CultureInfo.CurrentCulture = New CultureInfo("en-US")
            Assert.True(a.CreateFromXML(xml))
        Finally
            CultureInfo.CurrentCulture = Before
        End Try

        Assert.Equal("Book", XElement.Parse(xml).Name.LocalName)
        ' Every public field must come back equal, so a field that is left out of save or load
        ' fails here.
        For Each f As Reflection.FieldInfo In GetType(clsBook).GetFields()
            Assert.Equal(f.GetValue(b), f.GetValue(a))
        Next
    End Sub

    <Fact>
    Public Sub LoadKeepsTheBaseResult()
        Dim b As New clsBook
        Assert.False(b.CreateFromXML("<Book><StoreCode>X</StoreCode></Book>"))
        Assert.Equal("X", b.StoreCode)

        b = New clsBook
        ' An unreadable EndMonth still gives True from the ID check, but StoreCode stays unread,
        ' so loading stops at the failed field.
        Assert.True(b.CreateFromXML("<Book><ID>1</ID><EndMonth>not a date</EndMonth><StoreCode>X</StoreCode></Book>"))
        Assert.Equal("1", b.ID)
        Assert.Null(b.StoreCode)
    End Sub

End Class
