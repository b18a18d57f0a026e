''' <summary>
''' Holds one selectable language as three plain read/write properties: an integer engine, a code
''' string and a display name. The constructor takes them in engine, code and display-name order and
''' stores them through the properties without checking any value.
''' </summary>
Public Class Language
    Private _show_name As String

    Property show_name() As String
        Get
            Return _show_name
        End Get
        Set(ByVal Value As String)
            _show_name = Value
        End Set
    End Property
    Private _code As String

    Property code() As String
        Get
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property
    Private _engine As Integer

    Property engine() As Integer
        Get
            Return _engine
        End Get
        Set(ByVal Value As Integer)
            _engine = Value
        End Set
    End Property

    Sub New(ByVal e As Integer, ByVal c As String, ByVal sn As String)
        Me.engine = e
        Me.code = c
        Me.show_name = sn
    End Sub


End Class
