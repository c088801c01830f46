''' <summary>
''' Holds an error code and an error message as two strings that start empty; reset sets both back
''' to empty so one instance can be cleared and filled again.
''' </summary>
Class CErrore
    Private _CodiceErrore As String
    Private _MessaggioErrore As String
    Public Sub New()
        ' Starting from "" rather than Nothing means both getters return an empty string until a
        ' setter runs.
        _CodiceErrore = ""
        _MessaggioErrore = ""
    End Sub
    Public Sub reset()
        _CodiceErrore = ""
        _MessaggioErrore = ""
    End Sub
    Public Property CodiceErrore() As String
        Get
            Return _CodiceErrore
        End Get
        Set(value As String)
            ' The value is stored as given, with no check.
            _CodiceErrore = value
        End Set
    End Property

    Public Property MessaggioErrore() As String
        Get
            Return _MessaggioErrore
        End Get
        Set(value As String)
            _MessaggioErrore = value
        End Set
    End Property
End Class
