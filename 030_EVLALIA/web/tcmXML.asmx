<%@ WebService Class="EVLALIA.QuariRex.drarovoXML" %>
