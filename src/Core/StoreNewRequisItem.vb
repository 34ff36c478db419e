Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>One line of a store to store requisition.</summary>
    Public Class StoreNewRequisItem
        ''' <summary>
        ''' The text NIL marks a line that is not yet stored, and UpdateRequisitionRequest inserts
        ''' it; any other value is parsed with CInt as the line's stored srn_slno.
        ''' </summary>
        Public Property DbSerialNo As String
        Public Property SrItem_Order As String
        Public Property Src_Cancel As String
        Public Property Item_Code As String
        Public Property ReoLevel As String
        Public Property ReoQty As String
        Public Property Srn_Qty As Double
        Public Property Srn_Qoh As String
        Public Property StoreReqRemarks As String
    End Class
End Namespace
