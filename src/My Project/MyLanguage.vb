Namespace My
    ''' <summary>
    ''' Part type names shown to the user; the text is not in the source, so each is its own name.
    ''' </summary>
    Friend Module Language
        Friend Const Tee_junction_ As String = "Tee_junction_"
    End Module
End Namespace
