Namespace TSSIFL.Utility
    Public Module General
        ''' <summary>True when value equals one of the candidates.</summary>
        Public Function InStrings(ByVal value As String, ByVal ParamArray candidates() As String) As Boolean
            Return Array.IndexOf(candidates, value) >= 0
        End Function
    End Module
End Namespace
