<%@ Page MasterPageFile="~/masterpage-home.master" Inherits="Obsalia_Login" AutoEventWireup="false" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server"><h1>Login</h1><asp:Login ID="Login1" runat="server" /></asp:Content>
