Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' One line of a store requisition.
    ''' </summary>
    Public Class StoreNewRequisItem
        Public Property Item_Code As String
        Public Property Srn_Qty As Integer
        Public Property Uom_Qty As Integer
        Public Property Uom_Type As String
        Public Property Srn_Qoh As String
        Public Property StoreReqRemarks As String
    End Class

End Namespace
