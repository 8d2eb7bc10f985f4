<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfRuleRows" %>
<%@ Register TagPrefix="iggrid" Namespace="Infragistics.Web.UI.GridControls" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlSBErr" Src="~/UI/Admin/ctlSBErr.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <div><asp:Label ID="lblHeading2" runat="server" Text="" /></div>
  <div><asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></div>
  <div><asp:Label ID="Label14" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbAdd" runat="server" Text="Add" /></div>
  <div><asp:Label ID="Label15" runat="server" Text="" /></div>
  <div><asp:Label ID="Label16" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbInsert" runat="server" Text="Insert" /></div>
  <div><asp:Label ID="Label17" runat="server" Text="" /></div>
  <div><asp:Label ID="Label1" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbUp" runat="server" Text="Up" /></div>
  <div><asp:Label ID="Label2" runat="server" Text="" /></div>
  <div><asp:Label ID="Label9" runat="server" Text="" /></div>
  <div><asp:LinkButton ID="lnbDown" runat="server" Text="Down" /></div>
  <div><asp:Label ID="Label10" runat="server" Text="" /></div>
  <div><asp:Label ID="lblHelp" runat="server" Text="" /></div>
  <div><asp:UpdatePanel ID="udpGrid" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></div>
  <div><iggrid:WebDataGrid ID="WebDataGrid1" runat="server" DataKeyFields="ID">
      <Columns>
        <iggrid:BoundDataField Key="RakenneLuokka" DataFieldName="RakenneLuokka" ReadOnly="true">
          <Header Text="Structure class" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="RakenneKoodi" DataFieldName="RakenneKoodi" ReadOnly="true">
          <Header Text="Structure code" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Luokka" DataFieldName="Luokka" ReadOnly="true">
          <Header Text="Class" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Koodi" DataFieldName="Koodi" ReadOnly="true">
          <Header Text="Code" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Erittelykoodi" DataFieldName="Erittelykoodi" EditorID="editPL">
          <Header Text="Item code" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Panoslaji" DataFieldName="Panoslaji" ReadOnly="true">
          <Header Text="Resource type" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Panosalaryhma" DataFieldName="Panosalaryhma" ReadOnly="true">
          <Header Text="Resource group" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Panos" DataFieldName="Panos" ReadOnly="true">
          <Header Text="Resource" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Littera" DataFieldName="Littera" EditorID="editLitteraDropdown">
          <Header Text="Letter" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Summaus" DataFieldName="Summaus" ReadOnly="true">
          <Header Text="Sum" />
        </iggrid:BoundDataField>
      </Columns>
    </iggrid:WebDataGrid></div>
  <div><iggrid:TextBoxProvider ID="editPL" runat="server" /></div>
  <div><iggrid:DropDownProvider ID="editLitteraDropdown" runat="server" /></div>
  <div><uc:ctlSBErr ID="CtlSBErr1" runat="server" /></div>
  <div><asp:Button ID="cmdSave" runat="server" Text="Save" /></div>
  <div><asp:Button ID="cmdBack" runat="server" Text="Back" /></div>
</div>
