''' <summary>Add, edit, delete and clear a line of the grid.</summary>
Public Class LineTests
    <Fact>
    Public Sub AddedLineCarriesWhatTheEntryRowHeld()
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        ' These fill the entry row's side fields as a search pick would, to check that each one is
        ' copied into the line's hidden fields.
        objClient("txt_MedCat") = "Tablets"
        objClient("hdnFooterMedCatCode") = "C01"
        objClient("txt_MedAlias") = "PCM500"
        objClient("txtUOM") = "TAB"
        objClient("txtQOH") = "100"
        objClient("txt_ReoQty") = "500"
        objClient("txtRemarks") = "for ward 4"
        Steps.AddLine(objClient, "I001", "25")
        Assert.Equal({"I001"}, objClient.Values("hdnMedCode"))
        Assert.Equal({"Paracetamol 500mg|Tablets|PCM500|TAB|100|500|25|for ward 4"},
                     {String.Join("|", {"hdnMedName", "hdnMedCatName", "hdnMedAlias", "hdnUOM", "hdnQOH", "hdnReoQty", "txtReqQty", "hdnRemarks"}.Select(Function(n) objClient.Values(n)(0)))})
        ' A successful add clears the entry row for the next item.
        Assert.Equal("", objClient("txt_MedList"))
    End Sub

    <Fact>
    Public Sub AddRefusesWithItsMessage()
        Dim objClient = Steps.NewEntry("H01", "S02", "0")
        ' The refusals are checked in turn (store, item, missing qty, zero qty), and none of them
        ' adds a line.
        Steps.AddLine(objClient, "I001", "5")
        Assert.Contains("ShowError('Warning','Select Any Store')", objClient.Html)
        objClient("cmbStore") = "S01"
        objClient("hdnFooterMedCode") = ""
        objClient.Post("StoreReqImagebtnAdd")
        Assert.Contains("ShowError('Warning','Item not selected')", objClient.Html)
        Steps.AddLine(objClient, "I001", "")
        Assert.Contains("ShowError('Warning','Qty Value Missing')", objClient.Html)
        Steps.AddLine(objClient, "I001", "0")
        Assert.Contains("ShowError('Warning','Qty Should be greater than Zero')", objClient.Html)
        Assert.Empty(objClient.Values("hdnMedCode"))
        Steps.AddLine(objClient, "I001", "5")
        ' A second add of the same item is refused, and the first quantity stays.
        Steps.AddLine(objClient, "I001", "7")
        Assert.Contains("ShowError('Warning','Request Already Added')", objClient.Html)
        Assert.Equal({"5"}, objClient.Values("txtReqQty"))
    End Sub

    <Fact>
    Public Sub EditedLineComesBackChanged()
        Dim objClient = EntryWithTwoLines()
        ' Edit moves the line back into the entry row, and adding it again replaces the line in
        ' place instead of appending it.
        objClient.Post(objClient.Names("DietListingimgEdit")(0))
        Assert.Equal("Paracetamol 500mg", objClient("txt_MedList"))
        Assert.Equal("5", objClient("txt_Qty"))
        objClient("txt_Qty") = "9"
        objClient.Post("StoreReqImagebtnAdd")
        Assert.Equal({"I001", "I003"}, objClient.Values("hdnMedCode"))
        Assert.Equal({"9", "2"}, objClient.Values("txtReqQty"))
    End Sub

    <Fact>
    Public Sub DeletedLineLeavesTheGrid()
        Dim objClient = EntryWithTwoLines()
        ' Before saving, delete removes a line from the grid outright, unlike a stored line, which
        ' is kept and flagged C.
        objClient.Post(objClient.Names("DietListingimgDelete")(0))
        Assert.Equal({"I003"}, objClient.Values("hdnMedCode"))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheEntryRow()
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        Steps.AddLine(objClient, "I001", "5")
        objClient.Post(objClient.Names("DietListingimgEdit")(0))
        objClient.Post("StoreReqImagebtnClear")
        ' Clear resets the line index and the NIL serial that marks the next line as new, and it
        ' leaves the grid alone.
        Assert.Equal({"", "", "", "NIL"}, {objClient("txt_MedList"), objClient("txt_Qty"), objClient("hidFootItemSlno"), objClient("hidFooterDbSerialNo")})
        Assert.Equal({"I001"}, objClient.Values("hdnMedCode"))
    End Sub

    ''' <summary>
    ''' The edit and delete tests share this entry with two unsaved lines: I001 with qty 5 and I003
    ''' with qty 2.
    ''' </summary>
    Private Shared Function EntryWithTwoLines() As SiteClient
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        Steps.AddLine(objClient, "I001", "5")
        Steps.AddLine(objClient, "I003", "2")
        Return objClient
    End Function
End Class
