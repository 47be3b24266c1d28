<%@ Page MasterPageFile="~/masterpage-home.master" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server"><h1>My Reward Center</h1></asp:Content>
