' Stand-in for the chart library's ChartPresentation types, which are not to be had here.
' NativeClass.CPFormatEventArgs only carries them; nothing calls a member of theirs.
Namespace ChartPresentation
    Public Class ChartElement
    End Class

    Public Class DisplayRange
    End Class

    Public Class BackgroundArea
    End Class
End Namespace
