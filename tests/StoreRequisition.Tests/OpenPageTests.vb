<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Sign in, open the page, choose the hospital asked.</summary>
Public Class OpenPageTests
    <Fact>
    Public Sub VisitorWithoutSessionIsSentToSignInAndBack()
        ' A new client has no session cookie, and HttpClient follows the redirect to the sign-in
        ' stub.
        Dim objClient As New SiteClient()
        objClient.GetPage(SiteClient.PagePath)
        Assert.Contains("/stubs/Login.aspx", objClient.Url)
        objClient("txtUserCode") = "U9"
        objClient("txtUserName") = "RITA"
        objClient("txtHoCode") = "H01"
        objClient("txtStoreCounter") = "S01"
        ' The sign-in post returns to the page through the ReturnUrl of the redirect.
        objClient.Post("btnLogin")
        Assert.EndsWith(SiteClient.PagePath, objClient.Url)
        Assert.Equal("RITA", objClient.Text("div_lblReqUser"))
    End Sub

    <Fact>
    Public Sub PageOpensWithDocNumberStoreHospitalsAndOtherStores()
        Dim objClient = SiteClient.SignedIn("H01", "S02")
        ' The financial year starts in April: a run in March counts under the previous calendar
        ' year.
        Dim nFinYear As Integer = If(Date.Now.Month >= 4, Date.Now.Year, Date.Now.Year - 1)
        ' The next doc number is the highest src_code of that year plus one, or 1 when the year
        ' has none.
        Dim nNext As Integer = CInt(Db.Sql("SELECT coalesce(max(src_code::int), 0) + 1 FROM store_req WHERE src_finyear = @p0", nFinYear))
        Assert.Equal(nNext.ToString("000000"), objClient.Text("div_lblDocId"))
        Assert.Equal(nNext.ToString("000000"), objClient("hdnReqDocId"))
        ' Only the date part is checked; a space and the time follow it.
        Assert.Matches("^\d\d/\d\d/\d{4} ", objClient.Text("div_lblsysdate"))
        Assert.Equal("USER OF S02", objClient.Text("div_lblReqUser"))
        Assert.Equal("Ward Store", objClient.Text("DivSelctedStore"))
        Assert.Equal("City General Hospital", objClient.Text("div_lblHosp"))
        Assert.Equal({"0=--Select--", "H01=City General Hospital", "H02=Lakeside Hospital"}, objClient.Options("cmbHospital"))
        Assert.Equal("H01", objClient("cmbHospital"))
        ' The signed-in store S02 is left out of the stores it can request from.
        Assert.Equal({"0=--Select store--", "S01=Main Store", "S03=Theatre Store"}, objClient.Options("cmbStore"))
    End Sub

    <Fact>
    Public Sub WithoutCentralHospitalOnlyTheSingleHospitalIsOffered()
        ' The setting is shared by every test, which is why the Finally block puts it back on and
        ' tests run one at a time.
        Db.Sql("UPDATE hospital_settings SET hs_centralhospital = false")
        Try
            Dim objClient = SiteClient.SignedIn("H01", "S03")
            Assert.Equal({"H01=City General Hospital"}, objClient.Options("cmbHospital"))
            Assert.Equal("City General Hospital", objClient.Text("div_lblHosp"))
        Finally
            Db.Sql("UPDATE hospital_settings SET hs_centralhospital = true")
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnotherHospitalListsItsStores()
        Dim objClient = SiteClient.SignedIn("H01", "S02")
        objClient("cmbHospital") = "H02"
        ' Posting with cmbHospital as the __EVENTTARGET triggers the server's change handling, as
        ' autopostback would.
        objClient.Post("cmbHospital", bEventTarget:=True)
        ' The options are in text order, not code order: S05 Casualty comes before S04 Central.
        Assert.Equal({"0=--Select store--", "S05=Casualty Store", "S04=Central Store"}, objClient.Options("cmbStore"))
    End Sub
End Class
