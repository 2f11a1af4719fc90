<asp:Label ID="web_page" runat="server"></asp:Label>
