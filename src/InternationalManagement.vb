Imports System.Globalization

''' <summary>
''' Number separators between the instrument, which always writes '.' as its decimal point, and
''' the current culture.
''' </summary>
Public Class InternationalManagement
    Public Function ModificaSeparatoreDecimale(ByVal testo As String) As String
        Return testo.Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function

    Public ReadOnly Property ValoreSeparatoreMigliaia As String
        Get
            Return CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
        End Get
    End Property
End Class
