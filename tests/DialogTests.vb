Imports System.Net.Http
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

''' <summary>
''' Drives the dialog that start.sh serves (SITE_URL, http://127.0.0.1:8080/ by default) as a browser does.
''' </summary>
Public Class DialogTests
    ''' <summary>
    ''' Defaults to the local site when SITE_URL is unset; paths are appended straight onto it, so
    ''' any value given must end with a slash.
    ''' </summary>
    Private ReadOnly _site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/")
    ''' <summary>
    ''' One client per test instance keeps the cookie from SignIn, so later LoadAjax calls in the
    ''' same test share that session; xUnit makes a new instance for each test, so each test starts
    ''' signed out.
    ''' </summary>
    Private ReadOnly _client As New HttpClient
    Private Const DialogPath As String = "PharmacyStore/POpreparationHocbillYes.aspx"

    Private Function GetPage() As String
        Return _client.GetStringAsync(_site & DialogPath).Result
    End Function

    ''' <summary>
    ''' Returns the whole input tag whose id matches, or an empty string when there is none.
    ''' </summary>
    Private Function Field(ByVal html As String, ByVal id As String) As String
        Return Regex.Match(html, "<input[^>]*id=""" & id & """[^>]*>").Value
    End Function

    Private Function FieldValue(ByVal html As String, ByVal id As String) As String
        ' Takes the first value attribute of that tag; an absent field or attribute yields an
        ' empty string.
        Return Regex.Match(Field(html, id), "value=""([^""]*)""").Groups(1).Value
    End Function

    Private Sub SignIn(ByVal userCode As String)
        ' EnsureSuccessStatusCode throws on a non-success status, so a broken stub fails the test
        ' here rather than later as an expired session.
        _client.PostAsync(_site & "stubs/SignIn.aspx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", userCode}})).Result.EnsureSuccessStatusCode()
    End Sub

    Private Function LoadAjax(ByVal type As String, ByVal filter As String) As String
        ' The JSON key paramData must match the web method's parameter name, or the dictionary is
        ' not bound.
        Dim body As String = JsonSerializer.Serialize(New With {.paramData = New With {.Type = type, .sFilter = filter}})
        Dim response As HttpResponseMessage = _client.PostAsync(_site & DialogPath & "/LoadAjax", New StringContent(body, Text.Encoding.UTF8, "application/json")).Result
        ' The script service wraps the returned string in a "d" property.
        Return JsonDocument.Parse(response.Content.ReadAsStringAsync().Result).RootElement.GetProperty("d").GetString()
    End Function

    ''' <summary>Posts the dialog back with List, or with the submit button named.</summary>
    Private Function PostBack(ByVal reorderType As String, ByVal outletName As String, ByVal outletCode As String, ByVal dateText As String, Optional ByVal button As String = Nothing) As String
        ' A fresh GET supplies current view state and event validation, which the post must carry
        ' back.
        Dim html As String = GetPage()
        Dim form As New Dictionary(Of String, String) From {
            {"__EVENTTARGET", If(button Is Nothing, "cmdList", "")}, {"__EVENTARGUMENT", ""},
            {"__VIEWSTATE", FieldValue(html, "__VIEWSTATE")}, {"__EVENTVALIDATION", FieldValue(html, "__EVENTVALIDATION")},
            {"DRPreordertype", reorderType}, {"txtOutletName", outletName}, {"hidOutletName", outletName},
            {"hidOutletCode", outletCode}, {"DRPorderCalc", "S"}, {"txtDate", dateText}, {"hidScreenAlter", "N"}}
        If button IsNot Nothing Then form.Add(button, "Close")
        Dim response As HttpResponseMessage = _client.PostAsync(_site & DialogPath, New FormUrlEncodedContent(form)).Result
        Return response.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub OpeningTheDialogSetsTodayBothCheckBoxesAndScreenAlterN()
        Dim html As String = GetPage()
        ' Matches IntialsControls, which writes today's date as dd/MM/yyyy in the invariant
        ' culture.
        Assert.Equal(Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture), FieldValue(html, "txtDate"))
        Assert.Contains("checked", Field(html, "chkReorderLevel"))
        Assert.Contains("checked", Field(html, "chkDirectPO"))
        Assert.Equal("N", FieldValue(html, "hidScreenAlter"))
    End Sub

    <Fact>
    Public Sub OutletLookUpAnswersBySessionAndTypedText()
        ' No SignIn has happened yet in this instance, so UserCode is empty.
        Assert.Contains("Session Expired", LoadAjax("Outlet", "store"))

        ' Reads the connectionString of the first add element in src/web.config, four levels above
        ' the test output folder.
        Dim connectionString As String = Xml.Linq.XDocument.Load(IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/web.config")).Descendants("add").First().Attribute("connectionString").Value
        Using connection As New NpgsqlConnection(connectionString)
            connection.Open()
            Using insert As New NpgsqlCommand("INSERT INTO OUTLET (OU_CODE, OUC_DESC) VALUES (@code1, @desc1), (@code2, @desc2)", connection)
                insert.Parameters.AddWithValue("code1", "TST-1")
                insert.Parameters.AddWithValue("desc1", "ZQX MAIN STORE")
                insert.Parameters.AddWithValue("code2", "TST-2")
                insert.Parameters.AddWithValue("desc2", "ZQX O'BRIEN WARD")
                insert.ExecuteNonQuery()
            End Using
            Try
                SignIn("tester")
                ' "zqx main" is upper-cased for the LIKE match, while the description is shown
                ' proper-cased and the highlight shows the filter as typed.
                Dim match As String = LoadAjax("Outlet", "zqx main")
                Assert.Contains("onclick=""javascript:InsertOutlets('Zqx Main Store','TST-1');"">", match)
                Assert.Contains("<span style='color:red'>zqx main</span> Store", match)
                ' The filter text does not occur in the second description.
                Assert.DoesNotContain("TST-2", match)

                Dim quoted As String = LoadAjax("Outlet", "zqx o'b")
                Assert.Contains("InsertOutlets('Zqx O\u0027brien Ward','TST-2')", quoted)
                ' HtmlEncode turns the quote in the highlighted filter into &#39;.
                Assert.Contains("<span style='color:red'>zqx o&#39;b</span>rien Ward", quoted)

                Assert.Contains("No Data Found", LoadAjax("Outlet", "zqx none such"))
                ' Types other than "Outlet" fall through the Select Case and return an empty
                ' string.
                Assert.Equal("", LoadAjax("Item", "zqx"))
            Finally
                ' Runs even when an assertion fails, so both rows are always removed.
                Using remove As New NpgsqlCommand("DELETE FROM OUTLET WHERE OU_CODE IN (@code1, @code2)", connection)
                    remove.Parameters.AddWithValue("code1", "TST-1")
                    remove.Parameters.AddWithValue("code2", "TST-2")
                    remove.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ListChecksEachEntryThenHandsOverAndCloseClosesTheDialog()
        ' ValidateEntries lower-cases the re-order type, so "Not" hits the first check.
        Assert.Contains("ShowError('Warning','Re-order type not selected')", PostBack("Not", "Main Store", "T1", "01/01/2027"))
        Assert.Contains("ShowError('Warning','Outlet cannot be blank')", PostBack("Min", "Main Store", "", "01/01/2027"))
        ' Trim reduces the single space to an empty string.
        Assert.Contains("ShowError('Warning','Outlet cannot be blank')", PostBack("Min", " ", "T1", "01/01/2027"))
        Assert.Contains("ShowError('Warning','Date cannot be blank')", PostBack("Med", "Main Store", "T1", " "))

        Dim listed As String = PostBack("Max", "Main Store", "T1", "01/01/2027")
        Assert.Contains("SwitchtoOPPreparationPage();", listed)
        ' Only a passing ValidateEntries sets hidScreenAlter to "Y".
        Assert.Equal("Y", FieldValue(listed, "hidScreenAlter"))

        Dim closed As String = PostBack("Max", "Main Store", "T1", "01/01/2027", button:="cmdClose")
        Assert.Contains("window.parent.$('#CallingPageDiv').dialog('close');", closed)
        Assert.Equal("N", FieldValue(closed, "hidScreenAlter"))
    End Sub
End Class
