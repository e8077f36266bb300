' Pairs a request string with its response text and, optionally, with a Json.NET JObject supplied
' alongside that response.
Imports Newtonsoft.Json.Linq

Public Class Response
    Public Request As String
    Public ResponseText As String
    Public ResponseObject As JObject
    ''' <summary>
    ''' With this constructor, ResponseObject stays Nothing.
    ''' </summary>
    Public Sub New(requestValue As String, responseValue As String)
        Me.Request = requestValue
        Me.ResponseText = responseValue
    End Sub
    Public Sub New(requestValue As String, responseValue As String, responseObjectValue As JObject)
        Me.Request = requestValue
        Me.ResponseText = responseValue
        Me.ResponseObject = responseObjectValue
    End Sub
End Class
