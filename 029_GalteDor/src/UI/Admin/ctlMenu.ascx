<%@ Control AutoEventWireup="false" Inherits="GalteDor.Admin.ctlMenu" %>
<%@ Register TagPrefix="ignav" Namespace="Infragistics.WebUI.UltraWebNavigator" Assembly="Infragistics.Web.StandIn" %>
<%-- One root item (index 0) opens the four groups General, Cost estimation, Construction planning and System
     information (pniItems). Items are found by Tag, which must equal the MenuKeyConst values. --%>
<ignav:UltraWebMenu ID="uwmMenu" runat="server">
  <Items>
    <ignav:Item Text="Menu">
      <Items>
        <ignav:Item Text="General">
          <Items>
            <ignav:Item Text="Start page" Tag="STARTPAGE" />
            <ignav:Item Text="Users and rights" Tag="KAYTTOOIKEUDET" />
            <ignav:Item Text="Project groups" Tag="HANKERYHMAT" />
            <ignav:Item Text="Administrator account" Tag="TCMSETTINGS" />
            <ignav:Item Text="Transfer file security key" Tag="SECURITYKEY" />
            <ignav:Item Text="Back up" Tag="TEEVARMUUSKOPIO" />
            <ignav:Item Text="Restore" Tag="PALAUTAVARMUUSKOPIO" />
            <ignav:Item Text="Licences" Tag="EXPRESS" />
            <ignav:Item Text="Repair Express activation" Tag="REPAIR_EXPRESS" />
          </Items>
        </ignav:Item>
        <ignav:Item Text="Cost estimation">
          <Items>
            <ignav:Item Text="Building types" Tag="RAKENNUSTYYPIT" />
            <ignav:Item Text="Project types" Tag="HANKETYYPIT" />
            <ignav:Item Text="Execution types" Tag="TOTEUTUSMUODOT" />
            <ignav:Item Text="Financing types" Tag="RAHOITUSMUODOT" />
            <ignav:Item Text="Organisations" Tag="ORGANISAATIOT" />
            <ignav:Item Text="Roles" Tag="ROOLIT" />
            <ignav:Item Text="Structure variables" Tag="MUUTTUJAT" />
            <ignav:Item Separator="true" Tag="SEP_3_1" />
            <ignav:Item Text="Resource price update" Tag="PANOSTENPAIVITYS" />
            <ignav:Item Text="Standard projects" Tag="OLETUSKIRJASTOT" />
            <ignav:Item Text="Standard candidates" Tag="STANDARDIEHDOKKAAT" />
            <ignav:Item Separator="true" Tag="SEP_3_2" />
            <ignav:Item Text="Project default values" Tag="OLETUSARVOTHANKKEET" />
            <ignav:Item Text="Resource default values" Tag="OLETUSARVOTPANOKSET" />
            <ignav:Item Separator="true" Tag="SEP_3_3" />
            <ignav:Item Text="Area groups" Tag="KUSTANNUSRYHMAT" />
            <ignav:Item Text="Areas and coefficients" Tag="ALUEETJAKERTOIMET" />
            <ignav:Item Text="Other batches" Tag="MUUTERAT" />
            <ignav:Item Separator="true" Tag="SEP_3_4" />
            <ignav:Item Text="Classification systems" Tag="LISAATAIPOISTA" />
            <ignav:Item Text="Library sections" Tag="NIMIKKEISTORYHMAT" />
            <ignav:Item Text="Cost types" Tag="PANOSLAJIT" />
            <ignav:Item Text="Key quantities" Tag="LAAJUUSTIEDOT" />
            <ignav:Item Text="Social costs" Tag="SOSIAALIKULUT" />
            <ignav:Item Text="Update projects" Tag="PAIVITAHANKKEET" />
            <ignav:Item Text="Report headings" Tag="DE_OTSIKKORYHMAT" />
            <ignav:Item Text="ECE batch rules (percentage)" Tag="ECEBATCHPERCENT" />
            <ignav:Item Text="ECE batch rules (without VAT)" Tag="ECEBATCHWITHOUTVAT" />
          </Items>
        </ignav:Item>
        <ignav:Item Text="Construction planning" Tag="PRODUCTION">
          <Items>
            <ignav:Item Text="Schedule letter libraries" Tag="SCHEDULELIBRARY" />
            <ignav:Item Text="Schedule letters" Tag="SCHEDULELETTER" />
            <ignav:Item Text="Schedule rules" Tag="SCHEDULERULE" />
            <ignav:Item Text="Resource titles" Tag="SCHEDULERESOURCE" />
            <ignav:Item Text="Working groups" Tag="SCHEDULEWORKINGGROUP" />
            <ignav:Item Text="Shift hours" Tag="SCHEDULESHIFTHOURS" />
            <ignav:Item Text="Procurement letter libraries" Tag="PROCUREMENTLIBRARY" />
            <ignav:Item Text="Procurement letters" Tag="PROCUREMENTLETTER" />
            <ignav:Item Text="Procurement rules" Tag="PROCUREMENTRULE" />
            <ignav:Item Text="Procurement types" Tag="PRODPROCUREMENTTYPE" />
            <ignav:Item Text="Responsibility titles" Tag="PRODRESPONSIBILITYTITLE" />
            <ignav:Item Text="Budget letter libraries" Tag="BUDGETLIBRARY" />
            <ignav:Item Text="Budget letters" Tag="BUDGETLETTER" />
            <ignav:Item Text="Budget rules" Tag="BUDGETRULE" />
          </Items>
        </ignav:Item>
        <ignav:Item Text="System information" Tag="SYSTEMINFORMATION" />
      </Items>
    </ignav:Item>
  </Items>
</ignav:UltraWebMenu>
