<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="_0403Web._0403Web" %>
<html>
<body>
<form id="Form1" runat="server">
<asp:TextBox id="txtNum1" runat="server" />
<asp:RegularExpressionValidator id="revNum1" runat="server" ControlToValidate="txtNum1" ValidationExpression="[-+]?\d+(\.\d+)?" ErrorMessage="数字で入力してください" />
<asp:RangeValidator id="rvNum1" runat="server" ControlToValidate="txtNum1" Type="Double" MinimumValue="-999999999999999" MaximumValue="999999999999999" ErrorMessage="範囲内の数値を入力してください" />
<asp:DropDownList id="cboTerm" runat="server" />
<asp:TextBox id="txtNum2" runat="server" />
<asp:RegularExpressionValidator id="revNum2" runat="server" ControlToValidate="txtNum2" ValidationExpression="[-+]?\d+(\.\d+)?" ErrorMessage="数字で入力してください" />
<asp:RangeValidator id="rvNum2" runat="server" ControlToValidate="txtNum2" Type="Double" MinimumValue="-999999999999999" MaximumValue="999999999999999" ErrorMessage="範囲内の数値を入力してください" />
<asp:Button id="cmdCalc" runat="server" Text="＝" />
<asp:TextBox id="txtAns" runat="server" />
</form>
</body>
</html>
