Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' A store requisition: the range it covers, who asks which store, and its lines.
    ''' </summary>
    Public Class StoreNewRequisitionDto
        Public Property StoreReqSlno As Integer
        Public Property StoreReqFromDate As Date
        Public Property StoreReqToDate As Date
        Public Property StoreCode As String
        Public Property outletCode As String
        Public Property StoreRqsType As String
        Public Property StoreReqPriority As String
        Public Property StoreRqtBy As String
        Public Property StoreRqtTo As String
        Public Property UserCode As String
        Public Property StoreReqRemarks As String
        Public Property StoreAutoReqDate As Date
        Public Property StoreAutoReqType As String
        Public Property ReqStoreItem As New List(Of StoreNewRequisItem)
    End Class

End Namespace
