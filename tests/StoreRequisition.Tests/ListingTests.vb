''' <summary>View, search and clear the previous requisitions; back to a new entry.</summary>
Public Class ListingTests
    ''' <summary>
    ''' The saved requisition belongs to store S03, so only a client signed in as S03 should see it
    ''' when listing, and the S01 client below must not.
    ''' </summary>
    <Fact>
    Public Sub ViewListsTheStoresRequisitionsOfYesterdayAndToday()
        ' Signs in as S03 of H01, saves one line of I003 with qty 4 to store S01, and keeps the
        ' client, the six-digit doc number and the slno.
        Dim objSaved = Steps.SavedRequisition("H01", "S03", "S01", "I003", "4")
        objSaved.Client.Post("BtnView")
        ' With no search yet, BtnView sets the range to yesterday through today, both written
        ' dd/MM/yyyy.
        Assert.Equal({Date.Today.AddDays(-1).ToString("dd/MM/yyyy"), Date.Today.ToString("dd/MM/yyyy")}, {objSaved.Client("txtFromDate"), objSaved.Client("txtToDate")})
        ' The doc number must stand alone between tags, so a longer number that merely contains it
        ' does not count.
        Assert.Matches(">\s*" & objSaved.Doc & "\s*<", objSaved.Client.Html)
        Assert.Contains("Main Store", objSaved.Client.Html)
        ' S01 is the target store of that requisition, but its own listing still leaves it out.
        Dim objOther = SiteClient.SignedIn("H01", "S01")
        objOther.Post("BtnView")
        Assert.DoesNotMatch(">\s*" & objSaved.Doc & "\s*<", objOther.Html)
    End Sub

    <Fact>
    Public Sub SearchByDocNumberAndDatesWithTheirMessages()
        Dim objFirst = Steps.SavedRequisition("H01", "S03", "S01", "I003", "4")
        Dim objClient = Steps.SavedRequisition("H01", "S03", "S01", "I005", "6").Client
        ' FindPrevious types the first doc without its leading zeros and asserts exactly one row
        ' comes back.
        Steps.FindPrevious(objClient, objFirst.Doc)
        Assert.Matches(">\s*" & objFirst.Doc & "\s*<", objClient.Html)
        objClient("txtDocId") = ""
        objClient("txtFromDate") = Date.Today.AddDays(1).ToString("dd/MM/yyyy")
        objClient("txtToDate") = Date.Today.AddDays(2).ToString("dd/MM/yyyy")
        ' No requisition is dated tomorrow or later, so this range lists no rows.
        objClient.Post("btnPendingSearch", bEventTarget:=True)
        Assert.Empty(objClient.Names("ListingimgEdit"))
        objClient("txtFromDate") = ""
        objClient.Post("btnPendingSearch", bEventTarget:=True)
        Assert.Contains("ShowError('Warning','Please enter From date')", objClient.Html)
        ' The format is right but the day does not exist, so the page's own date check fails and
        ' gives a different warning from the empty case.
        objClient("txtFromDate") = "31/02/2026"
        objClient.Post("btnPendingSearch", bEventTarget:=True)
        Assert.Contains("ShowError('Warning','Error in From Date')", objClient.Html)
    End Sub

    <Fact>
    Public Sub ClearResetsTheSearchAndNewGivesAFreshEntry()
        Dim objSaved = Steps.SavedRequisition("H01", "S03", "S02", "I006", "3")
        Dim objClient = objSaved.Client
        Steps.FindPrevious(objClient, objSaved.Doc)
        objClient("txtFromDate") = "01/01/2020"
        ' Clear empties the doc number and puts From back to yesterday, so today's saved
        ' requisition is listed again.
        objClient.Post("btnClear", bEventTarget:=True)
        Assert.Equal({"", Date.Today.AddDays(-1).ToString("dd/MM/yyyy")}, {objClient("txtDocId"), objClient("txtFromDate")})
        Assert.True(objClient.Names("ListingimgEdit").Count >= 1)
        objClient.Post("btnNew")
        ' New gives the saved doc number plus one, padded to six digits: "000041" is followed by
        ' "000042".
        Assert.Equal((CInt(objSaved.Doc) + 1).ToString("000000"), objClient.Text("div_lblDocId"))
        Assert.Single(objClient.Names("txt_MedList"))
        Assert.Empty(objClient.Names("ListingimgEdit"))
    End Sub
End Class
