''' <summary>
''' Holds two on/off mode flags as plain get/set properties with no checks. The key dialog copies
''' the first one from the main form's check box before calling the main form's output routine.
''' </summary>
Public Class AppSettings

    'APIモード(Twitter)
    Private _API_MODE As Boolean
    Public Property API_MODE() As Boolean
        Get
            Return Me._API_MODE
        End Get
        Set(ByVal value As Boolean)
            Me._API_MODE = value
        End Set
    End Property

    'APIモード(DBリンク)
    Private _DB_Select_MODE As Boolean
    Public Property DB_Select_MODE() As Boolean
        Get
            Return Me._DB_Select_MODE
        End Get
        Set(ByVal value As Boolean)
            Me._DB_Select_MODE = value
        End Set
    End Property

End Class
