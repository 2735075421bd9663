' Stand-in for the program's hidden string table, whose text is not in the source: each id
' comes back as its own decimal digits (GetString(8342) gives "8342"). Nothing is decoded.
Namespace PartLayout
    Friend Module ResourceStrings
        Friend Function GetString(ByVal id As Integer) As String
            Return id.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Module
End Namespace
