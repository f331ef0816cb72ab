' Stand-in for the maker's SjXml library, which is not to be had: only the members clsBook calls.
Namespace SjXml

    ''' <summary>
    ''' What every saved object shares: its ID, written and read as one child element.
    ''' </summary>
    Public Class clsBase
        Public ID As String

        Public Sub BaseClear()
            ID = ""
        End Sub

        Public Function BaseDataAsXML() As String
            BaseDataAsXML = vbTab & vbTab & SJVars.clsShared.cHtml.Enclose(ID, "ID") & Environment.NewLine
        End Function

        ''' <summary>
        ''' Reads the ID back; False where XMLData holds no ID element.
        ''' </summary>
        Public Function BaseCreateFromXML(ByVal XMLData As String) As Boolean
            ID = SJVars.clsShared.cHtml.Extract(XMLData, "ID")
            BaseCreateFromXML = XMLData.Contains(SJVars.clsShared.cHtml.CreateOpenTag("ID"))
        End Function
    End Class

End Namespace
