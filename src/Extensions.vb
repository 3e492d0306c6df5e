Public Module Extensions

    ''' <summary>
    ''' The field at Index when the string is split at every Delimiter.
    ''' </summary>
    <Extension()>
    Public Function GetSplit(ByVal s As String, ByVal Index As Integer, ByVal Delimiter As String) As String
        Return s.Split({Delimiter}, StringSplitOptions.None)(Index)
    End Function

    <Extension()>
    Public Function ToNumberString(ByVal b As Boolean) As String
        Return If(b, "1", "0")
    End Function

End Module
