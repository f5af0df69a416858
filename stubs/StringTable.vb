' Stand-in for the obfuscator's string table (namespace xb9d8bb5e6df032aa) that the program's files call.
' It decodes nothing: every call returns an empty string, and no hidden text is put in its place.
Namespace Global.xb9d8bb5e6df032aa
    Friend Class ResourceStrings
        Public Shared Function GetString(ByVal key As String, ByVal id As Integer) As String
            Return ""
        End Function
    End Class
End Namespace
