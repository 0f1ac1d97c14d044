<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="POpreparationHocbillYes.aspx.vb"
    Inherits="PharmacyStore_POpreparationHocbillYes" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>HOC bill yes no</title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet"
        type="text/css" />
    <script type="text/javascript" src="../jqueryui/js/jquery.dataTables.js"></script>
    <script src="../jqueryui/js/jquery-DT-pagination.js" type="text/javascript"></script>
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../stubs/datetimepicker.js"></script>
    <script type="text/javascript">

         //----- used to avoid top jump while update panel with grid is posting back ----
         function makesPosted(id) {

             if (!localStorage) return; var x = document.getElementById(id); if (!x) return; localStorage.setItem("postedScroll", x.scrollLeft);

         } function scrollToPostedLeft(id) { if (!localStorage) return; var x = document.getElementById(id); if (!x) return; x.scrollLeft = localStorage.getItem("postedScroll");

         } //----- used to avoid top jump while update panel with grid is posting back ----

         function makesPostedTop(id) {

             if (!localStorage) return; var x = document.getElementById(id); if (!x) return; localStorage.setItem("postedScroll", x.scrollTop);

         } function scrollToPostedTop(id) { if (!localStorage) return; var x = document.getElementById(id); if (!x) return; x.scrollTop = localStorage.getItem("postedScroll");

         }

         function ShowError(title, message) { alert(title + ': ' + message); }

         //----- outlet look-up: LoadAjax's list of the outlets that hold the typed text, under the box ----
         document.addEventListener('input', function (e) {
             var box = e.target;
             if (!box.classList.contains('divDicEnable')) return;
             document.getElementById('hidOutletCode').value = '';
             var filter = box.value, xhr = new XMLHttpRequest();
             xhr.open('POST', 'POpreparationHocbillYes.aspx/LoadAjax');
             xhr.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
             xhr.onload = function () {
                 if (box.value === filter) document.getElementById('divOutletList').innerHTML = JSON.parse(xhr.responseText).d;
             };
             xhr.send(JSON.stringify({ paramData: { Type: 'Outlet', sFilter: filter} }));
         });

         function InsertOutlets(name, code) {
             document.getElementById('txtOutletName').value = name;
             document.getElementById('hidOutletName').value = name;
             document.getElementById('hidOutletCode').value = code;
             document.getElementById('divOutletList').innerHTML = '';
         }

         //----- hands over to the calling purchase-order page, which reads hidScreenAlter ----
         function SwitchtoOPPreparationPage() {
             if (window.parent !== window) window.parent.$('#CallingPageDiv').dialog('close');
         }
    </script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
        <div id="div1" class="divLoadStatus" style="display: none; top: 40px">
            Refreshing....</div>
        <asp:UpdateProgress ID="updateProgress1" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus" style="top: 40px">
                    Working...Please Wait...</div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
            <div>
                <div id="divImage">
                    <img src="../Images/preparationHoc_nsYes.png" />
                </div>
                <div id="divdiacolRequest">
                    PO Prepare Based on Outlets</div>
                <asp:DropDownList ID="DRPreordertype" runat="server" Style="width: 98%;" CssClass="Mandatory">
                    <asp:ListItem Value="Not">--Select--</asp:ListItem>
                    <asp:ListItem Value="Min">Minimum</asp:ListItem>
                    <asp:ListItem Value="Med">Medium</asp:ListItem>
                    <asp:ListItem Value="Max">Maximum</asp:ListItem>
                </asp:DropDownList>
                                <input type="text" id="txtOutletName" runat="server" class="divDicEnable Mandatory"
                                    placeholder="Outlet" />
                                <div id="divOutletList"></div>
                                <input type="hidden" id="hidOutletName" runat="server" />
                                <input type="hidden" id="hidOutletCode" runat="server" />
                <asp:DropDownList ID="DRPorderCalc" runat="server" Style="width: 60%;">
                    <asp:ListItem Value="S" Selected="True">Store</asp:ListItem>
                    <asp:ListItem Value="A">All</asp:ListItem>
                </asp:DropDownList>
                <input type="text" id="txtDate" runat="server" class="Mandatory" onclick="javascript:NewCal('txtDate','ddmmyyyy')"
                    style="width: 60%;" />
                <div style="text-align: start">
                                <input type="checkbox" style="vertical-align: middle;" id="chkReorderLevel" runat="server" />
                                <label for="chkReorderLevel">
                                    Re-order level items only</label>
                                <input type="checkbox" style="vertical-align: middle; margin-left: 10px;" id="chkDirectPO"
                                    runat="server" />
                </div>
                <div class="LGShadow" id="DivBottomSave" runat="server">
                    <input type="button" style="width: 100px; margin-top: 3px; cursor: pointer;" text="List"
                        value="List" class="NewButton" runat="server" id="cmdList" />
                    <asp:Button ID="cmdClose" runat="server" CssClass="NewButton" Text="Close" TabIndex="14"
                        Style="width: 100px; margin-top: 3px; cursor: pointer;" />
                    <input type="hidden" runat="server" id="hidScreenAlter" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    </form>
</body>
</html>
