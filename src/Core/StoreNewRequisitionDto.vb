Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>A store to store requisition: its header, and its lines in ReqStoreItem.</summary>
    Public Class StoreNewRequisitionDto
        ''' <summary>
        ''' This is held as text but converted with CInt wherever it keys a query, so it must hold a
        ''' whole number. InsertRequisitionRequest fills it from the RETURNING src_slno.
        ''' </summary>
        Public Property StoreReqSlno As String
        Public Property SrCode As String
        Public Property StoreRqsType As String
        Public Property StoreReqPriority As String
        Public Property StoreRqtBy As String
        Public Property StoreRqtTo As String
        Public Property StoreCode As String
        Public Property PharmCode As String
        Public Property StoreReqStCode As String
        Public Property StoreDestMhcode As String
        Public Property UserCode As String
        Public Property outletCode As String
        Public Property StoreReqFinYear As Integer
        ''' <summary>
        ''' With StoreReqToDate, this bounds the listing by the date part of src_date, and both end
        ''' days are included.
        ''' </summary>
        Public Property StoreReqFromDate As Date
        Public Property StoreReqToDate As Date
        Public Property ReqStoreItem As New List(Of StoreNewRequisItem)
    End Class
End Namespace
