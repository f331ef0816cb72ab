''' <summary>
''' The exchange rates that clsBook.RoyaltyInAud divides by, each that currency per one Australian
''' dollar. The caller sets them before asking for a total.
''' </summary>
Public Module modRates
    Public USD As Double
    Public UKP As Double
    Public INR As Double
    Public EUR As Double
End Module
