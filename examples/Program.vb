''' <summary>
''' Runs an example round trip: it sets the shared exchange rates, fills a clsBook and adds
''' royalties for four regions, then prints the total in Australian dollars. It then saves the book
''' as XML and loads that into a new clsBook. The rates must be set before RoyaltyInAud is called,
''' because it divides by them.
''' </summary>
Module Program

    Sub Main()
        ' Each rate is that currency per one Australian dollar.
        USD = 0.65
        UKP = 0.52
        INR = 55.0
        EUR = 0.61

        Dim Book As New clsBook
        Book.ID = "1"
        Book.EndMonth = New Date(2026, 11, 30)
        Book.StoreCode = "Amazon.com"
        Book.ASIN = "B000000001"
        Book.UnitsSold = 42
        Book.Royalty = 73.5
        Call Book.AddRoyalty(50.0, "US")
        Call Book.AddRoyalty(12.5, "UK")
        Call Book.AddRoyalty(440.0, "IN")
        Call Book.AddRoyalty(11.0, "DE")
        Console.WriteLine("Royalty in AUD: " & Book.RoyaltyInAud().ToString("0.00"))

        Dim XML As String = Book.DataAsXML()
        Console.WriteLine(XML)

        Dim Loaded As New clsBook
        ' Per the tests, CreateFromXML gives True only where the XML holds an ID element.
        Console.WriteLine("Loaded: " & Loaded.CreateFromXML(XML))
        Console.WriteLine("ID " & Loaded.ID & ", " & Loaded.StoreCode & ", " & Loaded.ASIN & ", " & Loaded.EndMonth.ToString("yyyy-MM") & ", units sold " & Loaded.UnitsSold & ", royalty " & Loaded.Royalty)
    End Sub

End Module
