<%@ Page Language="C#" AutoEventWireup="false" Inherits="Report_Checker_Products" %>
<!DOCTYPE html>
<html>
<head><title>Checker Products</title></head>
<body>
<form id="form1" runat="server">
<h3><asp:Label ID="Label1" runat="server" Text="Checker Products" /></h3>
<div id="Text_SectionParam" runat="server">
  Level <asp:DropDownList ID="DDlProLevel" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDlProLevel_SelectedIndexChanged" />
  Group <asp:DropDownList ID="DdlProductGroup" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DdlProductGroup_SelectedIndexChanged" />
  Department <asp:DropDownList ID="DdlProductDept" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DdlProductDept_SelectedIndexChanged" />
  Product <asp:DropDownList ID="DdlProducts" runat="server" /><br />
  <asp:RadioButton ID="RdoDay" runat="server" Checked="true" Text="Day" />
  <asp:DropDownList ID="DdlDayByDay" runat="server" /> <asp:DropDownList ID="DdlMonthByDay" runat="server" /> <asp:DropDownList ID="DdlYearByDay" runat="server" /><br />
  <asp:CheckBox ID="CbBetweenTime" runat="server" Text="Between" />
  <asp:DropDownList ID="DdlStartHour" runat="server" /><asp:DropDownList ID="DdlStartMinute" runat="server" />
  <asp:Label ID="Label6" runat="server" Text="and" />
  <asp:DropDownList ID="DdlEndHour" runat="server" /><asp:DropDownList ID="DdlEndMinute" runat="server" /><br />
  <asp:Button ID="BtnShowData" runat="server" Text="Show" />
</div>
<div id="Print" runat="server" visible="false"><asp:LinkButton ID="btnExportToExcel" runat="server" Text="Export to Excel" /></div>
<asp:Label ID="lbResultdata" runat="server" />
<asp:Label ID="LblSession" runat="server" Visible="false" />
<asp:Label ID="LblErr" runat="server" />
</form>
</body>
</html>
