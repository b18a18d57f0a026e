' Pairs a numeric id with an engine name to identify a translation engine.
Imports System.Web
Imports Newtonsoft
Imports Newtonsoft.Json

Public Class TransEngine
    Public Property id As Integer

    Public Property engine_name As String

    Public Sub New(i As Integer, n As String)
        id = i
        engine_name = n
    End Sub
End Class
