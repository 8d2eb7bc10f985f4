Namespace Models.Library
	''' <summary>Represents a change in the template.</summary>
	Public Enum TemplateChangeType

		''' <summary>Unspecified change.</summary>
		Unspecified

        ''' <summary>Change of TemplateCode.</summary>
        Code

        ''' <summary>Change of TemplateName.</summary>
		Name

		''' <summary>Change of TemplateDescription.</summary>
		Description


		''' <summary>Change of TemplateClassDefinition.ClassName.</summary>
		ClassName

		''' <summary>Change of TemplateUnitDefinition. Includes UnitType, UnitName, UnitSystem, HasDefaultUnitSize, DefaultUnitSize.</summary>
		UnitDefinition

		''' <summary>Change of TemplateUnitCost. Includes UnitCost, SecondaryUnitCost.</summary>
		UnitCost

	End Enum
End Namespace
