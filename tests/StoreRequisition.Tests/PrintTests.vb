''' <summary>The print view of a requisition.</summary>
Public Class PrintTests
    <Fact>
    Public Sub PrintViewShowsHeaderAndLinesWithoutDeletedOne()
        Dim objSaved = Steps.SavedRequisition("H02", "S04", "S05", "I001", "7", "I003", "2")
        Dim objClient = objSaved.Client
        Steps.FindPrevious(objClient, objSaved.Doc)
        ' The listing row carries the slno in data-code; the print page takes that same value as
        ' its code.
        Assert.Contains("data-code=""" & objSaved.Slno & """", objClient.Html)
        ' The requisition is opened for editing, its second line is deleted and it is saved again,
        ' so the print must leave that line out.
        objClient.Post(objClient.Names("ListingimgEdit")(0))
        objClient.Post(objClient.Names("DietListingimgDelete")(1))
        objClient.Post("SaveButton")
        objClient.GetPage("/src/PharmacyStore/StoreRequisitionPrint.aspx?code=" & objSaved.Slno)
        ' Each value is read from the span named span_ plus the field; Status is expected to be
        ' empty.
        Assert.Equal({objSaved.Doc, "USER OF S04", "Central Store", "Lakeside Hospital", "Casualty Store", "Specific", "Low", ""},
                     {"DocNo", "ReqUser", "FromStore", "ToHospital", "ToStore", "ReqType", "Priority", "Status"}.Select(Function(s) objClient.Text("span_" & s)))
        Assert.Contains("Paracetamol 500mg", objClient.Html)
        Assert.DoesNotContain("Ceftriaxone", objClient.Html)
        Assert.Contains("window.print()", objClient.Html)
    End Sub
End Class
