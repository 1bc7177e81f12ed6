<%@ Page Inherits="WebApplication_V2F.WebForm1" AutoEventWireup="false" %>
<html><body><form runat="server" enctype="multipart/form-data">
<input id="File1" type="file" runat="server" />
<asp:Button id="ButtonUpload" runat="server" Text="Upload" />
<asp:Button id="ButtonConvert" runat="server" Text="Convert" />
<asp:Button id="ButtonRemove" runat="server" Text="Remove" />
</form></body></html>
