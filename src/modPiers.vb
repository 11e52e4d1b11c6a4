''' <summary>
''' Keeps one shared cPiers instance, which stays Nothing until ResetClass or the Piers setter
''' assigns one.
''' </summary>
Module modPiers
    Dim mcPiers As cPiers
    Public Sub ResetClass()
        mcPiers = New cPiers
    End Sub
    Public Property Piers As cPiers
        Get
            Return mcPiers
        End Get
        Set(ByVal value As cPiers)
            mcPiers = value
        End Set
    End Property

End Module
