<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctfUser" %>
<%@ Register TagPrefix="uc" TagName="ctlFormHeader" Src="~/UI/Admin/ctlFormHeader.ascx" %>
<%@ Register TagPrefix="uc" TagName="ctlSelectServerLogin" Src="~/UI/Admin/ctlSelectServerLogin.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.Web.StandIn" %>
<%@ Register TagPrefix="iggrid" Namespace="Infragistics.Web.UI.GridControls" Assembly="Infragistics.Web.StandIn" %>
<uc:ctlFormHeader ID="CtlFormHeader1" runat="server" />
<table id="Table4" runat="server" class="SBNarrowTable">
  <tr>
    <td>
      <table id="tblHeader" runat="server">
        <tr><td><asp:Label ID="lblHeading2" runat="server" CssClass="SBHeading2" /></td></tr>
      </table>
      <table id="tblTab" runat="server">
        <tr>
          <td>
            <%-- Tab order follows pniTab: User, Role, ProjectGroupRights. --%>
            <igtab:UltraWebTab ID="UltraWebTab1" runat="server">
              <Tabs>
                <igtab:Tab Text="User">
                  <ContentTemplate>
                    <asp:Panel ID="Panel1" runat="server">
                      <table id="tblInfo" runat="server">
                        <tr><td colspan="2"><asp:Label ID="lblLoginHeading" runat="server" Text="Login" CssClass="SBLabelBold" /></td></tr>
                        <tr><td><asp:Label ID="lblType" runat="server" Text="Type" /></td><td><asp:DropDownList ID="ddlType" runat="server" AutoPostBack="true">
                            <asp:ListItem Value="2" Text="SQL Server login" Selected="True" />
                            <asp:ListItem Value="0" Text="Windows user" />
                            <asp:ListItem Value="1" Text="Windows group" />
                          </asp:DropDownList></td></tr>
                        <tr id="trDomain" runat="server"><td><asp:Label ID="lblDomain" runat="server" Text="Domain" /></td><td><asp:TextBox ID="txtDomain" runat="server" /></td></tr>
                        <tr><td><asp:Label ID="lblLogin" runat="server" Text="Login" /></td><td><asp:TextBox ID="txtLogin" runat="server" /> <asp:ImageButton ID="imbSelectLogin" runat="server" AlternateText="Select" ToolTip="Select a server login" /></td></tr>
                        <tr><td><asp:Label ID="lblName" runat="server" Text="Name" /></td><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
                        <tr><td colspan="2"><asp:Label ID="lblPWHeading" runat="server" Text="Password" CssClass="SBLabelBold" /></td></tr>
                        <tr><td><asp:Label ID="lblPassword" runat="server" Text="Password" /></td><td><asp:TextBox ID="txtPassWord" runat="server" TextMode="Password" /></td></tr>
                        <tr><td><asp:Label ID="lblPasswordAgain" runat="server" Text="Password again" /></td><td><asp:TextBox ID="txtPasswordAgain" runat="server" TextMode="Password" /></td></tr>
                      </table>
                    </asp:Panel>
                  </ContentTemplate>
                </igtab:Tab>
                <igtab:Tab Text="Roles">
                  <ContentTemplate>
                    <asp:Panel ID="Panel2" runat="server">
                      <table id="TABLE1" runat="server">
                        <tr>
                          <td>
                            <table id="tblDBUserRoles" runat="server">
                              <tr><td colspan="2"><asp:Label ID="lblSystemAccessHelp" runat="server" /></td></tr>
                              <tr><td><asp:Label ID="lblRights1" runat="server" Text="TCM administrator" /></td><td><asp:CheckBox ID="chkGalteDor" runat="server" AutoPostBack="true" /></td></tr>
                              <tr><td><asp:Label ID="lblRights2" runat="server" Text="Item template list administrator" /></td><td><asp:CheckBox ID="chkTCMITLAdmin" runat="server" /></td></tr>
                              <tr>
                                <td><asp:Label ID="lblTCMUser" runat="server" Text="TCM user" /></td>
                                <td>
                                  <asp:RadioButton ID="optRestricted" runat="server" GroupName="TCMUser" Text="Restricted" />
                                  <asp:RadioButton ID="optAllRights" runat="server" GroupName="TCMUser" Text="All rights" />
                                </td>
                              </tr>
                            </table>
                          </td>
                        </tr>
                        <tr id="trOtherApplication" runat="server">
                          <td>
                            <table id="tblOtherApplication" runat="server">
                              <tr><td colspan="2"><asp:Label ID="lblRights3" runat="server" Text="Other applications" /></td></tr>
                              <tr><td colspan="2"><asp:CheckBox ID="chkUseTCMProduction" runat="server" Text="TCM Production" /></td></tr>
                              <tr><td colspan="2"><asp:CheckBox ID="chkUseTCMBrowser" runat="server" Text="TCM Browser" /></td></tr>
                            </table>
                          </td>
                        </tr>
                      </table>
                    </asp:Panel>
                  </ContentTemplate>
                </igtab:Tab>
                <igtab:Tab Text="Project group rights">
                  <ContentTemplate>
                    <asp:Panel ID="Panel3" runat="server">
                      <asp:Label ID="lblProjectHeading" runat="server" CssClass="SBLabelBold" />
                      <iggrid:WebDataGrid ID="wdgRights" runat="server" DataKeyFields="TMPID">
                        <Columns>
                          <iggrid:BoundDataField Key="YleProjektiRyhma_ID" DataFieldName="YleProjektiRyhma_ID" ReadOnly="true">
                            <Header Text="Project group" />
                          </iggrid:BoundDataField>
                          <iggrid:BoundDataField Key="OikeusTaso" DataFieldName="OikeusTaso" EditorID="editRightsDropDown">
                            <Header Text="Rights" />
                          </iggrid:BoundDataField>
                          <iggrid:BoundDataField Key="YleSAKayttajatProjektiRyhma_ID" DataFieldName="YleSAKayttajatProjektiRyhma_ID" Hidden="true" />
                        </Columns>
                      </iggrid:WebDataGrid>
                      <iggrid:DropDownProvider ID="editRightsDropDown" runat="server" />
                      <br /><asp:CheckBox ID="chkTavoite" runat="server" Text="Target rights" />
                      <br /><asp:CheckBox ID="chkTavoiteHankeOikeudet" runat="server" Text="Target rights by project" />
                      <br /><asp:CheckBox ID="chkRemoveProjectRights" runat="server" Text="Remove project rights" />
                    </asp:Panel>
                  </ContentTemplate>
                </igtab:Tab>
              </Tabs>
            </igtab:UltraWebTab>
          </td>
        </tr>
      </table>
      <uc:ctlSelectServerLogin ID="CtlSelectServerLogin1" runat="server" Visible="false" />
      <div class="buttons">
        <asp:Button ID="cmdSave" runat="server" Text="Save" />
        <asp:Button ID="cmdSelect" runat="server" Text="Select" Visible="false" />
        <asp:Button ID="cmdCancel" runat="server" Text="Cancel" />
        <asp:Button ID="cmdCancelSelect" runat="server" Text="Cancel" Visible="false" />
      </div>
    </td>
  </tr>
</table>
