' Stand-in for the maker's SJVars library, which is not to be had: only the members clsBook calls.
Namespace SJVars

    Public Class clsShared

        ''' <summary>
        ''' Writes and reads single elements: text escaped, numbers and dates in the invariant
        ''' culture. A missing element reads as "", 0, False or an empty Date.
        ''' </summary>
        Public Class cHtml

            Public Shared Function CreateOpenTag(ByVal Name As String) As String
                CreateOpenTag = "<" & Name & ">"
            End Function

            Public Shared Function CreateCloseTag(ByVal Name As String) As String
                CreateCloseTag = "</" & Name & ">"
            End Function

            Public Shared Function Enclose(ByVal Value As String, ByVal Tag As String) As String
                Enclose = CreateOpenTag(Tag) & Net.WebUtility.HtmlEncode(Value) & CreateCloseTag(Tag)
            End Function

            Public Shared Function EncloseDate(ByVal Value As Date, ByVal Tag As String) As String
                EncloseDate = Enclose(Value.ToString("o", CultureInfo.InvariantCulture), Tag)
            End Function

            Public Shared Function EncloseInt(ByVal Value As Integer, ByVal Tag As String) As String
                EncloseInt = Enclose(Value.ToString(CultureInfo.InvariantCulture), Tag)
            End Function

            Public Shared Function EncloseFloat(ByVal Value As Double, ByVal Tag As String) As String
                EncloseFloat = Enclose(Value.ToString("R", CultureInfo.InvariantCulture), Tag)
            End Function

            Public Shared Function EncloseBool(ByVal Value As Boolean, ByVal Tag As String) As String
                EncloseBool = Enclose(Value.ToString(), Tag)
            End Function

            ''' <summary>
            ''' The value of the first Tag element in XMLData, unescaped; "" where there is none.
            ''' </summary>
            Public Shared Function Extract(ByVal XMLData As String, ByVal Tag As String) As String
                Extract = ""
                Dim OpenTag As String = CreateOpenTag(Tag)
                Dim Start As Integer = XMLData.IndexOf(OpenTag)
                If Start < 0 Then Exit Function
                Start += OpenTag.Length
                Dim Finish As Integer = XMLData.IndexOf(CreateCloseTag(Tag), Start)
                If Finish < 0 Then Exit Function
                Extract = Net.WebUtility.HtmlDecode(XMLData.Substring(Start, Finish - Start))
            End Function

            ''' <summary>
            ''' Throws where the element is there but holds no date.
            ''' </summary>
            Public Shared Function ExtractDate(ByVal XMLData As String, ByVal Tag As String) As Date
                Dim s As String = Extract(XMLData, Tag)
                ExtractDate = Nothing
                If s <> "" Then ExtractDate = Date.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            End Function

            Public Shared Function ExtractInt(ByVal XMLData As String, ByVal Tag As String) As Integer
                Dim s As String = Extract(XMLData, Tag)
                ExtractInt = 0
                If s <> "" Then ExtractInt = Integer.Parse(s, CultureInfo.InvariantCulture)
            End Function

            Public Shared Function ExtractFloat(ByVal XMLData As String, ByVal Tag As String) As Double
                Dim s As String = Extract(XMLData, Tag)
                ExtractFloat = 0.0
                If s <> "" Then ExtractFloat = Double.Parse(s, CultureInfo.InvariantCulture)
            End Function

            Public Shared Function ExtractBool(ByVal XMLData As String, ByVal Tag As String) As Boolean
                ExtractBool = (Extract(XMLData, Tag) = Boolean.TrueString)
            End Function
        End Class

        Public Class cLog

            ''' <summary>
            ''' Appends the time, the method's class and name and the message to SJVars.log in the
            ''' program's folder.
            ''' </summary>
            Public Shared Sub AddAction(ByVal ex As Exception, ByVal Method As Reflection.MethodBase)
                Dim Line As String = Now.ToString("s") & vbTab & Method.DeclaringType.Name & "." & Method.Name & vbTab & ex.Message
                Call IO.File.AppendAllText(IO.Path.Combine(AppContext.BaseDirectory, "SJVars.log"), Line & Environment.NewLine)
            End Sub
        End Class

    End Class

End Namespace
