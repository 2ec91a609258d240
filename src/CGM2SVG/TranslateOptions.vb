Namespace CGM2SVG

    ''' <summary>
    ''' How a drawing is translated: with FitInBox it is scaled into ViewBox keeping its aspect
    ''' (enlarged only with EnlargeInBox); StrictMode makes unsupported elements and malformed
    ''' data throw instead of being skipped.
    ''' </summary>
    Public Class TranslateOptions
        Public ViewBox As RectangleF
        Public FitInBox As Boolean
        Public EnlargeInBox As Boolean
        Public StrictMode As Boolean
    End Class

End Namespace
