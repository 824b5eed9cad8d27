Module Common

    ''' <summary>
    ''' The date as the text of a MySQL date-time literal, the same on any culture.
    ''' </summary>
    Public Function DateToString(ByVal dateValue As DateTime) As String
        Return dateValue.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
