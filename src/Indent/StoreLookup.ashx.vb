Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' Answers the store box: the code and name of each store of the session's outlet whose name
''' contains the typed text (term), as JSON for jQuery UI's autocomplete.
''' </summary>
Public Class Indent_StoreLookup
    Implements IHttpHandler, SessionState.IReadOnlySessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim dt As DataTable = New IndentBLL().GetOutletStores(CStr(context.Session("IndentOutletCode")), context.Request.QueryString("term"))
        context.Response.ContentType = "application/json"
        context.Response.Write(New Script.Serialization.JavaScriptSerializer().Serialize(
            From row As DataRow In dt.Rows Select New With {.code = row("st_code"), .value = row("st_name")}))
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
