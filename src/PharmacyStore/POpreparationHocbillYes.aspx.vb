' Collects a re-order type, an outlet and a date, then hands off to PO preparation on the client.
' The first load sets today's date, ticks the direct-PO and reorder-level boxes and sets
' hidScreenAlter to "N". While the outlet is typed, the LoadAjax web method returns an HTML list
' of matching outlets whose links call InsertOutlets with the name and code. The list button
' validates the entries, sets hidScreenAlter to "Y" and runs SwitchtoOPPreparationPage. The close
' button sets it back to "N" and closes the parent dialog.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Text
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Imports System.Web.SessionState.HttpSessionState
Imports System.Reflection.MethodBase
Imports System.Web.HttpContext
Imports System.Web.Profile.DefaultProfile
Imports System.Data.SqlDbType
Imports System.Text.RegularExpressions
Imports Cylaza.Sysatro.CAS.Domain

Partial Class PharmacyStore_POpreparationHocbillYes
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Private _genfun As New GenFunction

    ''' <summary>
    ''' Page Load event
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Try
                IntialsControls()
                hidScreenAlter.Value = "N"
            Catch ex As Exception
                ' On any setup failure the error is logged and the parent dialog is closed, so the
                ' page never shows half-initialised.
                _genfun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
                _genfun.RunScript(Me, "ShowError('Warning','Outlet cannot be blank');  window.parent.$('#CallingPageDiv').dialog('close');", False)
            End Try
        End If

    End Sub
    <WebMethod()> _
    Public Shared Function LoadAjax(ByVal paramData As Dictionary(Of String, String)) As String
        Dim dtList As New DataTable
        Dim strText As New StringBuilder
        strText.Append("")
        Dim strRes As String = ""
        Try

            ' A missing or empty UserCode gives Len 0, so the caller gets a one-item error list
            ' instead of an exception.
            If Len(Current.Session.Item("UserCode")) <= 0 Then
                strText.AppendLine("<Ul>")
                strText.AppendLine("<li><a><span style='color:red'>Session Expired</span></a><li>")
                strText.AppendLine("</Ul>")
                Return strText.ToString()
            End If

            ' Only the "Outlet" type builds output; any other type returns an empty string. A
            ' missing "Type" key throws and ends in the catch, which returns "Initializing Error".
            Select Case paramData.Item("Type")
                Case "Outlet"
                    strRes = paramData.Item("sFilter")
                    If Len(strRes) > 0 Then
                        ' The filter is trimmed, uppercased and has single quotes doubled before
                        ' it becomes a LIKE clause for GetOutletInfo. For example, "st john's"
                        ' becomes " AND OUTLET.OUC_DESC LIKE '%ST JOHN''S%' ".
                        strRes = " AND OUTLET.OUC_DESC LIKE '%" & UCase(Trim(strRes)).Replace("'", "''") & "%' "
                    Else
                        strRes = ""
                    End If
                    dtList = (New PharmacyStoreBLL).GetOutletInfo(strRes)
                    If dtList.Rows.Count > 0 Then
                        strText.AppendLine("<Ul style='white-space: nowrap;'>")
                        For Each dRow As DataRow In dtList.Rows
                            Dim outletDesc As String = StrConv(Convert.ToString(dRow.Item("OUC_DESC")), vbProperCase)
                            Dim outletCode As String = Convert.ToString(dRow.Item("OU_CODE"))
                            ' Both arguments sit in a JavaScript string inside an onclick
                            ' attribute, so they are JavaScript-encoded first and
                            ' attribute-encoded second. The visible text comes from
                            ' HighlightFilter.
                            strText.AppendLine("<li><a href='javascript:void(0)' onclick=""javascript:InsertOutlets('" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(outletDesc)) & "','" & HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(outletCode)) & "');"">" & HighlightFilter(outletDesc, paramData.Item("sFilter")) & "</a></li>")
                        Next
                        strText.AppendLine("</Ul>")
                    Else
                        strText.AppendLine("<Ul>")
                        strText.AppendLine("<li><a><span style='color:red'>No Data Found</span></a><li>")
                        strText.AppendLine("</Ul>")
                    End If
            End Select
            Return strText.ToString
        Catch ex As Exception
            Dim _genfun As New GenFunction
            _genfun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            Return "Initializing Error"
        End Try
    End Function
    ''' <summary>
    ''' Splits text on case-insensitive literal matches of filter, HTML-encoding every piece. Each
    ''' match is replaced by the filter's own casing inside a red span. For example, "Main Store"
    ''' with "ST" gives "Main &lt;span style='color:red'&gt;ST&lt;/span&gt;ore".
    ''' </summary>
    Private Shared Function HighlightFilter(ByVal text As String, ByVal filter As String) As String
        ' With no filter, the whole text is only encoded.
        If String.IsNullOrEmpty(filter) Then Return HttpUtility.HtmlEncode(text)
        Dim result As New StringBuilder
        Dim pos As Integer = 0
        For Each m As Match In Regex.Matches(text, Regex.Escape(filter), RegexOptions.IgnoreCase)
            result.Append(HttpUtility.HtmlEncode(text.Substring(pos, m.Index - pos)))
            result.Append("<span style='color:red'>").Append(HttpUtility.HtmlEncode(filter)).Append("</span>")
            pos = m.Index + m.Length
        Next
        ' Adds the text after the last match. When nothing matched, pos is still 0, so the whole
        ' text is encoded.
        result.Append(HttpUtility.HtmlEncode(text.Substring(pos)))
        Return result.ToString()
    End Function
    Protected Sub cmdList_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdList.ServerClick
        Try
            If ValidateEntries() Then
                ' hidScreenAlter becomes "Y" only after every check passes.
                hidScreenAlter.Value = "Y"
                _genfun.RunScript(Me, "SwitchtoOPPreparationPage();", False)
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
            _genfun.RunScript(Me, "ShowError('Warning','Save failed');", False)
        End Try
    End Sub
    Protected Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        hidScreenAlter.Value = "N"
        _genfun.RunScript(Me, "window.parent.$('#CallingPageDiv').dialog('close');", False)
    End Sub
    Private Function ValidateEntries() As Boolean
        ' Resetting to "N" first means any failed check leaves the flag at "N". The checks run in
        ' order and only the first failure is reported.
        hidScreenAlter.Value = "N"
        ' A value of "not" in any case counts as no re-order type chosen.
        If DRPreordertype.SelectedValue.ToLower = "not" Then
            _genfun.RunScript(Me, "ShowError('Warning','Re-order type not selected');parent.$('#divErrorMessage').css('margin-top', '-200px');", False)
            Return False
        ElseIf Len(Trim(txtOutletName.Value)) = 0 OrElse _
            Len(Trim(hidOutletCode.Value)) = 0 Then
            _genfun.RunScript(Me, "ShowError('Warning','Outlet cannot be blank');parent.$('#divErrorMessage').css('margin-top', '-200px');", False)
            Return False
        ElseIf Len(Trim(txtDate.Value)) = 0 Then
            _genfun.RunScript(Me, "ShowError('Warning','Date cannot be blank');parent.$('#divErrorMessage').css('margin-top', '-200px');", False)
            Return False
        End If
        Return True
    End Function

    Public Sub IntialsControls()
        ' The date is shown in dd/MM/yyyy form.
        txtDate.Value = _genfun.GetDateString(Now.Date, "dd/MM/yyyy")
        chkDirectPO.Checked = True
        chkReorderLevel.Checked = True
    End Sub
End Class
