<%@ Page MasterPageFile="~/masterpage-home.master" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server"><h1>Submit Reward</h1></asp:Content>
