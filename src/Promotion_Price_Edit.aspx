<%@ Page Language="vb" AutoEventWireup="false" Inherits="Promotions_Promotion_Price_Edit" %>
<%@ Register TagPrefix="uc" TagName="Date" Src="UserControl/Date.ascx" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Promotion Price</title>
  <script type="text/javascript">
    // A click in the weekly (1) or monthly (2) list chooses its option.
    function OnChangeCheckBox(n) {
      document.getElementById(n == 1 ? "WeeklyOption" : "MonthOption").checked = true;
    }
  </script>
</head>
<body>
<form id="PromotionSetup" runat="server">
  <div><asp:Label ID="LangList" runat="server" /></div>
  <h2><asp:Label ID="lb99" runat="server" Text="Promotion Price" /></h2>
  <table>
    <tr><td><asp:Label ID="lb0" runat="server" Text="Name" /></td>
      <td><asp:TextBox ID="txtPromoName" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtPromoName" Text="*" /></td></tr>
    <tr><td><asp:Label ID="lb1" runat="server" Text="From Date" /></td><td><uc:Date ID="FromDate" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lb2" runat="server" Text="To Date" /></td><td><uc:Date ID="ToDate" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lb3" runat="server" Text="From Time" /></td>
      <td><asp:DropDownList ID="ddlHourFromTime" runat="server" /> : <asp:DropDownList ID="ddlMinuteFromTime" runat="server" />
        <span id="validFromTime" runat="server" style="color:red"></span></td></tr>
    <tr><td><asp:Label ID="lb4" runat="server" Text="To Time" /></td>
      <td><asp:DropDownList ID="ddlHourToTime" runat="server" /> : <asp:DropDownList ID="ddlMinuteToTime" runat="server" />
        <span id="validToTime" runat="server" style="color:red"></span></td></tr>
    <tr><td><asp:Label ID="lb5" runat="server" Text="Repeat" /></td>
      <td><asp:RadioButton ID="WeeklyOption" runat="server" GroupName="Repeat" Text="Weekly" />
        <asp:CheckBoxList ID="ckWeekly" runat="server" RepeatDirection="Horizontal">
          <asp:ListItem Value="1" /><asp:ListItem Value="2" /><asp:ListItem Value="3" /><asp:ListItem Value="4" />
          <asp:ListItem Value="5" /><asp:ListItem Value="6" /><asp:ListItem Value="7" />
        </asp:CheckBoxList>
        <asp:RadioButton ID="MonthOption" runat="server" GroupName="Repeat" Text="Monthly" />
        <asp:CheckBoxList ID="ckMonthly" runat="server" RepeatDirection="Horizontal" RepeatColumns="16" />
        <asp:RadioButton ID="NoneOption" runat="server" GroupName="Repeat" Text="None" /></td></tr>
    <tr><td><asp:Label ID="lb6" runat="server" Text="Allow Other Promotions" /></td>
      <td><asp:RadioButtonList ID="RdoAllowOtherPromo" runat="server" RepeatDirection="Horizontal">
        <asp:ListItem Value="1" Text="Yes" Selected="True" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lb7" runat="server" Text="Allow Same Level" /></td>
      <td><asp:RadioButtonList ID="RdoAllowOtherPromoSameLV" runat="server" RepeatDirection="Horizontal">
        <asp:ListItem Value="1" Text="Yes" Selected="True" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lb8" runat="server" Text="Activated" /></td>
      <td><asp:RadioButtonList ID="RdoActivated" runat="server" RepeatDirection="Horizontal">
        <asp:ListItem Value="1" Text="Yes" Selected="True" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lb9" runat="server" Text="Amount Type" /></td>
      <td><asp:RadioButtonList ID="RdoAmountType" runat="server" RepeatDirection="Horizontal">
        <asp:ListItem Value="0" Text="Price" Selected="True" /><asp:ListItem Value="3" Text="Percent" /></asp:RadioButtonList></td></tr>
  </table>
  <asp:Button ID="btSavePromo" runat="server" Text="Save" />
  <asp:Button ID="btEditPromo" runat="server" Text="Edit" Visible="false" />
  <asp:Button ID="btCancel" runat="server" Text="Cancel" CausesValidation="false" />
  <div id="ErrorMsg" runat="server"></div>
</form>
<script runat="server">
  ' The hour, minute and monthly day items, made before view state is read.
  Protected Overrides Sub OnInit(ByVal e As EventArgs)
    For Each List As DropDownList In New DropDownList() {ddlHourFromTime, ddlMinuteFromTime, ddlHourToTime, ddlMinuteToTime}
      List.Items.Add("")
    Next
    For Value As Integer = 0 To 59
      If Value < 24 Then ddlHourFromTime.Items.Add(CStr(Value)) : ddlHourToTime.Items.Add(CStr(Value))
      If Value Mod 5 = 0 Then ddlMinuteFromTime.Items.Add(New ListItem(Value.ToString("00"), ":" & Value)) : ddlMinuteToTime.Items.Add(New ListItem(Value.ToString("00"), ":" & Value))
      If Value >= 1 And Value <= 31 Then ckMonthly.Items.Add(CStr(Value))
    Next
    MyBase.OnInit(e)
  End Sub
</script>
</body>
</html>
