''' <summary>The search as you type behind the entry row's category and item fields.</summary>
Public Class ItemSearchTests
    <Fact>
    Public Sub SearchAnswersCategoriesAndItemsWithStockOfTheStore()
        Dim objClient = SiteClient.SignedIn("H01", "S02")
        ' Categories match mc_desc case-insensitively, so inj must hit exactly one category in the
        ' test data.
        Assert.Equal("C02", Search(objClient, "type=C&term=inj").Single().GetProperty("code").GetString())
        Dim objItem = Search(objClient, "type=I&term=pcm").Single()
        Assert.Equal("I001|Paracetamol 500mg|PCM500|TAB|100|C01|Tablets", String.Join("|", {"code", "value", "alias", "uom", "qoh", "catcode", "catname"}.Select(Function(k) objItem.GetProperty(k).ToString())))
        ' Results are ordered by item name, which puts I006 before I005, and cat limits them to
        ' C03.
        Assert.Equal({"I006", "I005"}, Search(objClient, "type=I&term=r&cat=C03").Select(Function(e) e.GetProperty("code").GetString()))
    End Sub

    Private Shared Function Search(ByVal objClient As SiteClient, ByVal strQuery As String) As List(Of System.Text.Json.JsonElement)
        Return System.Text.Json.JsonDocument.Parse(objClient.GetText("/src/PharmacyStore/ItemSearch.ashx?" & strQuery)).RootElement.EnumerateArray().ToList()
    End Function
End Class
