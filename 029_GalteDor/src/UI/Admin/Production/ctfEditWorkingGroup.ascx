<%@ Control AutoEventWireup="false" Inherits="GalteDor.ctfEditWorkingGroup" %>
<%@ Register TagPrefix="igedit" Namespace="Infragistics.Web.UI.EditorControls" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="iggrid" Namespace="Infragistics.Web.UI.GridControls" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<div class="ctf">
  <div><uc:ctlFormHeader ID="CtlFormHeader1" runat="server" /></div>
  <table id="tblHeader" runat="server">
    <tr><td><asp:Label ID="lblHeading2" runat="server" Text="" /></td></tr>
    <tr><td><asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="" /></td></tr>
    <tr><td><asp:LinkButton ID="lnbAdd" runat="server" Text="Add" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="" /></td></tr>
    <tr><td><asp:Label ID="lblCapacity" runat="server" Text="Capacity" /></td></tr>
    <tr><td><igedit:WebNumericEditor ID="wneCapacity" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblCapacityUnit" runat="server" Text="Capacity Unit" /></td></tr>
    <tr><td><asp:UpdatePanel ID="udpGrid" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><iggrid:WebDataGrid ID="WebDataGrid1" runat="server" DataKeyFields="YleWorkingGroup_ID">
      <Columns>
        <iggrid:BoundDataField Key="YleResourceTitle_ID" DataFieldName="YleResourceTitle_ID" EditorID="editResourceTitleDropDown">
          <Header Text="Resource" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="Amount" DataFieldName="Amount" EditorID="editDouble">
          <Header Text="Amount" />
        </iggrid:BoundDataField>
        <iggrid:BoundDataField Key="ParticipantPercent" DataFieldName="ParticipantPercent" EditorID="editInt">
          <Header Text="Participation %" />
        </iggrid:BoundDataField>
      </Columns>
    </iggrid:WebDataGrid></td></tr>
    <tr><td><iggrid:DropDownProvider ID="editResourceTitleDropDown" runat="server" /></td></tr>
    <tr><td><iggrid:NumericEditorProvider ID="editDouble" runat="server" /></td></tr>
    <tr><td><iggrid:NumericEditorProvider ID="editInt" runat="server" /></td></tr>
    <tr><td><asp:Button ID="cmdSave" runat="server" Text="Save" /></td></tr>
    <tr><td><asp:Button ID="cmdCancel" runat="server" Text="Cancel" /></td></tr>
  </table>
</div>
