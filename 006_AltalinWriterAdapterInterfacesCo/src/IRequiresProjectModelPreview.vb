' Lets an implementer receive a ProjectModel, passed ByRef, through SetProjectModel.
Imports Altalin.Models.Project

Public Interface IRequiresProjectModelPreview

    Sub SetProjectModel(ByRef TheModel As ProjectModel)

End Interface
