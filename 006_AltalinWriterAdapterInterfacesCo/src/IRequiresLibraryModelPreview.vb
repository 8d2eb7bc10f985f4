' Lets an implementer receive a LibraryModel, passed ByRef, through SetLibraryModel.
Imports Altalin.Models.Library

Public Interface IRequiresLibraryModelPreview

    Sub SetLibraryModel(ByRef TheModel As LibraryModel)

End Interface
