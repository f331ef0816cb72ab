''' <summary>
''' Holds one book's row from a sales report (store, identifiers, unit counts, prices, royalty) and
''' converts it to and from tagged text using the shared cHtml helpers and the base class. DataAsXML
''' writes the base fields, then this class's fields, inside a "Book" open and close tag pair.
''' CreateFromXML clears the object, reads the base fields, then pulls each field back by its tag
''' name. Per-store royalties are added up through AddRoyalty and combined into one figure by
''' RoyaltyInAud.
''' </summary>
Public Class clsBook
    Inherits SjXml.clsBase
    Public AddedToProject As Boolean
    Public EndMonth As Date
    Public StoreCode As String
    Public ASIN As String
    Public SWID As String
    Public TranType As String
    Public UnitsSold As Integer
    Public UnitsRefunded As Integer
    Public NetUnits As Integer
    Public FreeUnits As Integer
    Public PercentBorrows As String
    Public AvgList As Double
    Public CurrencyCode As String
    Public AverageOfferPrice As Double
    Public AverageFileSize As Double
    Public AverageDelivery As Double
    Public Royalty As Double
    Public SmashWords As Boolean
    Public Kobo As Boolean
    ''' <summary>
    ''' Running per-store totals filled by AddRoyalty. Neither these four fields nor AddedToProject
    ''' is written by DataAsXML or read by CreateFromXML, so they exist only in memory.
    ''' </summary>
    Public RoyaltyEU As Double = 0
    Public RoyaltyUS As Double = 0
    Public RoyaltyUK As Double = 0
    Public RoyaltyIN As Double = 0
    Public UnitsLent As Integer

    Public Const ObjectName As String = "Book" 'Defines the Base XML group name
    ''' <summary>
    ''' Each instance builds its tag pair from ObjectName, so the element name in the output always
    ''' matches the constant.
    ''' </summary>
    Dim XMLOPENTAG As String = SJVars.clsShared.cHtml.CreateOpenTag(ObjectName)
    Dim XMLCLOSETAG As String = SJVars.clsShared.cHtml.CreateCloseTag(ObjectName)

    Public Sub Clear()
        BaseClear()
    End Sub

    Public Function RoyaltyInAud() As Double
        ' Each positive store total is divided by its own rate and the results are summed. Totals
        ' of zero or below are skipped, and so is their division. Example: RoyaltyUS = 15 with USD
        ' = 0.75 adds 20. If every other total is 0, the result is 20.
        RoyaltyInAud = 0.0
        If RoyaltyUS > 0 Then RoyaltyInAud += (RoyaltyUS / USD)
        If RoyaltyUK > 0 Then RoyaltyInAud += (RoyaltyUK / UKP)
        If RoyaltyIN > 0 Then RoyaltyInAud += (RoyaltyIN / INR)
        If RoyaltyEU > 0 Then RoyaltyInAud += (RoyaltyEU / EUR)

    End Function

    ''' <summary>
    ''' Store is matched exactly against "US", "UK" and "IN". Any other code, including an empty or
    ''' Nothing store, goes into RoyaltyEU. Example: AddRoyalty(3.5, "DE") raises RoyaltyEU by 3.5.
    ''' Value is added, not assigned, so repeated calls for the same store add up.
    ''' </summary>
    Public Sub AddRoyalty(ByVal Value As Double, ByVal Store As String)
        Select Case Store
            Case "US"
                RoyaltyUS += Value
            Case "UK"
                RoyaltyUK += Value
            Case "IN"
                RoyaltyIN += Value
            Case Else
                RoyaltyEU += Value
        End Select
    End Sub

    Public ReadOnly Property OpenTag() As String
        Get
            Return XMLOPENTAG
        End Get
    End Property

    Public ReadOnly Property CloseTag() As String
        Get
            Return XMLCLOSETAG
        End Get
    End Property

    Public Function DataAsXML() As String
        ' Starting from an empty string means any exception below makes the caller get "" rather
        ' than a partial document. The error is logged instead of thrown.
        DataAsXML = ""
        Try

            Dim s As New System.Text.StringBuilder
            Dim indent As String = vbTab & vbTab

            ' The Book tag is indented one tab and its fields two tabs. The base block goes
            ' between them without an extra line break from this method.
            s.AppendLine(vbTab & OpenTag)
            s.Append(BaseDataAsXML())
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseDate(EndMonth, "EndMonth"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(StoreCode, "StoreCode"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(ASIN, "ASIN"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(SWID, "SWID"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(TranType, "TranType"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseInt(UnitsSold, "UnitsSold"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseInt(UnitsLent, "UnitsLent"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseInt(UnitsRefunded, "UnitsRefunded"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseInt(NetUnits, "NetUnits"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseInt(FreeUnits, "FreeUnits"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(PercentBorrows, "PercentBorrows"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseFloat(AvgList, "AvgList"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.Enclose(CurrencyCode, "CurrencyCode"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseFloat(AverageOfferPrice, "AverageOfferPrice"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseFloat(AverageFileSize, "AverageFileSize"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseFloat(AverageDelivery, "AverageDelivery"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseFloat(Royalty, "Royalty"))
            ' The tag is spelled "Smashwords", not like the field name. CreateFromXML reads the
            ' same spelling, so the two lines must change together.
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseBool(SmashWords, "Smashwords"))
            s.AppendLine(indent & SJVars.clsShared.cHtml.EncloseBool(Kobo, "Kobo"))

            s.AppendLine(vbTab & CloseTag)
            DataAsXML = s.ToString
        Catch ex As Exception
            Call SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        ' The result comes only from BaseCreateFromXML. Reading the fields below never changes it,
        ' and an exception leaves whatever value was already set.
        CreateFromXML = False

        Try
            ' Clears the base state first so nothing from an earlier load carries into this one.
            Call Clear()

            CreateFromXML = BaseCreateFromXML(XMLData)

            ' Each field is found by its tag name, using the same names DataAsXML writes.
            EndMonth = SJVars.clsShared.cHtml.ExtractDate(XMLData, "EndMonth")
            StoreCode = SJVars.clsShared.cHtml.Extract(XMLData, "StoreCode")
            ASIN = SJVars.clsShared.cHtml.Extract(XMLData, "ASIN")
            SWID = SJVars.clsShared.cHtml.Extract(XMLData, "SWID")
            TranType = SJVars.clsShared.cHtml.Extract(XMLData, "TranType")
            UnitsSold = SJVars.clsShared.cHtml.ExtractInt(XMLData, "UnitsSold")
            UnitsLent = SJVars.clsShared.cHtml.ExtractInt(XMLData, "UnitsLent")
            UnitsRefunded = SJVars.clsShared.cHtml.ExtractInt(XMLData, "UnitsRefunded")
            NetUnits = SJVars.clsShared.cHtml.ExtractInt(XMLData, "NetUnits")
            FreeUnits = SJVars.clsShared.cHtml.ExtractInt(XMLData, "FreeUnits")
            PercentBorrows = SJVars.clsShared.cHtml.Extract(XMLData, "PercentBorrows")
            AvgList = SJVars.clsShared.cHtml.ExtractFloat(XMLData, "AvgList")
            CurrencyCode = SJVars.clsShared.cHtml.Extract(XMLData, "CurrencyCode")
            AverageOfferPrice = SJVars.clsShared.cHtml.ExtractFloat(XMLData, "AverageOfferPrice")
            AverageFileSize = SJVars.clsShared.cHtml.ExtractFloat(XMLData, "AverageFileSize")
            AverageDelivery = SJVars.clsShared.cHtml.ExtractFloat(XMLData, "AverageDelivery")
            Royalty = SJVars.clsShared.cHtml.ExtractFloat(XMLData, "Royalty")
            SmashWords = SJVars.clsShared.cHtml.ExtractBool(XMLData, "Smashwords")
            Kobo = SJVars.clsShared.cHtml.ExtractBool(XMLData, "Kobo")

        Catch ex As Exception
            ' Failures while reading are logged, not rethrown. Fields read before the error keep
            ' their new values.
            Call SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Function

End Class
