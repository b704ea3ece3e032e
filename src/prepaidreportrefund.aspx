<%@ Page Language="C#" AutoEventWireup="false" Inherits="ReportPrepaid_PrepaidReportRefund" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Prepaid Refund Report</title></head>
<body>
<form id="form1" runat="server">
<div id="showPage" runat="server">
<h3><asp:Label ID="lblHeader" runat="server" /></h3>
<table id="tbCondition" runat="server">
<tr><td>Shop</td><td><asp:DropDownList ID="cboShop" runat="server" /></td></tr>
<tr><td>Start Date</td><td><asp:DropDownList ID="cboRangeStartDay" runat="server" /> <asp:DropDownList ID="cboRangeStartMonth" runat="server" /> <asp:DropDownList ID="cboRangeStartYear" runat="server" /></td></tr>
<tr><td>End Date</td><td><asp:DropDownList ID="cboRangeEndDay" runat="server" /> <asp:DropDownList ID="cboRangeEndMonth" runat="server" /> <asp:DropDownList ID="cboRangeEndYear" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblPrepaidCardNo" runat="server" Text="Prepaid Card No" /></td><td><asp:TextBox ID="txtPrepaidCardNo" runat="server" /></td></tr>
<tr><td></td><td><asp:Button ID="cmdDisplayReport" runat="server" /></td></tr>
</table>
<div id="HeaderResult" runat="server"></div>
<div id="CreateReportDate" runat="server"></div>
<asp:LinkButton ID="cmdExportData" runat="server" />
<div id="ResultData" runat="server"></div>
</div>
<div id="errorMsg" runat="server"></div>
</form>
</body>
</html>
