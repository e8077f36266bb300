' Pairs a request string with its response text and, when supplied, a parsed JObject. The fields
' stay public and can change after construction.
Imports Newtonsoft.Json.Linq

Public Class Response

    Public Request As String
    Public ResponseText As String
    Public ResponseObject As JObject

    ''' <summary>
    ''' Leaves ResponseObject as Nothing, so callers must check it before use.
    ''' </summary>
    Sub New(request As String, response As String)
        Me.Request = request
        Me.ResponseText = response
    End Sub
    Sub New(request As String, response As String, responseObject As JObject)
        Me.Request = request
        Me.ResponseText = response
        Me.ResponseObject = responseObject
    End Sub
End Class
