' The program's message strings are not in the source. These holders give each member the
' plainest value, its own name.
Namespace PartLayout
    ''' <summary>
    ''' Being a module, these constants need no instance and can be read unqualified wherever
    ''' PartLayout is imported.
    ''' </summary>
    Friend Module globalStrings
        Friend Const a337 As String = "a337"
        Friend Const a338 As String = "a338"
        Friend Const a365 As String = "a365"
        Friend Const a374 As String = "a374"
        Friend Const a375 As String = "a375"
        Friend Const a379 As String = "a379"
        Friend Const a380 As String = "a380"
        Friend Const a381 As String = "a381"
        Friend Const a382 As String = "a382"
        Friend Const a383 As String = "a383"
        Friend Const a384 As String = "a384"
        Friend Const a385 As String = "a385"
        Friend Const a386 As String = "a386"
        Friend Const a387 As String = "a387"
        Friend Const a388 As String = "a388"
        Friend Const a389 As String = "a389"
        Friend Const a390 As String = "a390"
    End Module

    ''' <summary>
    ''' Messages and status texts of the main window; the unqualified ones are read through
    ''' Imports PartLayout.
    ''' </summary>
    Friend Module initialisingVariables
        Friend Const saveBoardQuestion As String = "saveBoardQuestion"
        Friend Const saveBoardErrorTitle As String = "saveBoardErrorTitle"
        Friend Const newButtonClickError1 As String = "newButtonClickError1"
        Friend Const newButtonClickError2 As String = "newButtonClickError2"
        Friend Const plotCartesianError As String = "plotCartesianError"
        Friend Const partSelectedError As String = "partSelectedError"
        Friend Const formClosingQuestion As String = "formClosingQuestion"
        Friend Const formClosingErrorTitle As String = "formClosingErrorTitle"
        Friend Const closingFormError As String = "closingFormError"
        Friend Const Ready As String = "Ready"
        Friend Const Simulating As String = "Simulating"
        Friend Const simulationStopped As String = "simulationStopped"
        Friend Const pleaseGroundGND As String = "pleaseGroundGND"
        Friend Const comp As String = "comp"
        Friend Const K1 As String = "K1"
        Friend Const selectYourComponent As String = "selectYourComponent"
        Friend Const completed As String = "completed"
        Friend Const growthInThePercent As String = "growthInThePercent"
        Friend Const memory As String = "memory"
        Friend Const timeTaken As String = "timeTaken"
        Friend Const organiseAllComponents As String = "organiseAllComponents"
        Friend Const thestartbtnclick2 As String = "thestartbtnclick2"
        Friend Const therearrowpictureboxclick2 As String = "therearrowpictureboxclick2"
        Friend Const Statee As String = "Statee"
        Friend Const Scatteringg As String = "Scatteringg"
        Friend Const Topp As String = "Topp"
        Friend Const Bottomm As String = "Bottomm"
        Friend Const Language As String = "Language"
    End Module

    ''' <summary>
    ''' The string table of the diagonal microstrip messages: ids(n) gives message n.
    ''' </summary>
    Friend Module StringIds
        ''' <summary>
        ''' Each constant's value is its position in idNames, so the two lists must stay in the same
        ''' order.
        ''' </summary>
        Friend Const NO_REL_PERMITIVITY_ERROR As Integer = 0
        Friend Const NO_CHAR_IMPED_ERROR As Integer = 1
        Friend Const NO_SUB_THICK_ERROR As Integer = 2
        Friend Const NO_TRACK_WIDTH_ERROR As Integer = 3
        Friend Const DIAGONAL_MICROSTRIPLINE As Integer = 4
        Friend Const DIAGONAL_MICROSTRIPLINE_TO As Integer = 5
        Friend Const DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH As Integer = 6
        Friend Const DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH_1 As Integer = 7
        Friend Const CAN_ONLY_CONNECT_TO_SIMILAR_LINES As Integer = 8
        ''' <summary>
        ''' Entry n is the name of the constant whose value is n; a new id must be appended here at
        ''' the index equal to its value, or ids returns another message's name.
        ''' </summary>
        Private ReadOnly idNames() As String = {"NO_REL_PERMITIVITY_ERROR", "NO_CHAR_IMPED_ERROR", "NO_SUB_THICK_ERROR", "NO_TRACK_WIDTH_ERROR", "DIAGONAL_MICROSTRIPLINE", "DIAGONAL_MICROSTRIPLINE_TO", "DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH", "DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH_1", "CAN_ONLY_CONNECT_TO_SIMILAR_LINES"}

        ''' <summary>
        ''' Looks up the name by direct array index, e.g. ids(CAN_ONLY_CONNECT_TO_SIMILAR_LINES) is
        ''' ids(8) and returns "CAN_ONLY_CONNECT_TO_SIMILAR_LINES"; an id below 0 or above 8 throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Friend Function ids(ByVal id As Integer) As String
            Return idNames(id)
        End Function
    End Module
End Namespace
