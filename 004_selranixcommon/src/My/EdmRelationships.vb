Imports System.Data.Metadata.Edm
Imports System.Data.Objects.DataClasses

' The relationship of the project model (Models/TCMProjectModel.csdl) that Component.ComponentQuantities and
' ComponentQuantity.Component navigate: one MaaraRivi row, many MRSijainti rows, joined by MRSijainti.MaaraRivi_ID.
<Assembly: EdmRelationshipAttribute("TCMProjectModel", "MaaraRiviMRSijainti", "MaaraRivi", RelationshipMultiplicity.One, GetType(Component), "MRSijainti", RelationshipMultiplicity.Many, GetType(ComponentQuantity), True)>
<Assembly: EdmSchemaAttribute()>
