Namespace ExportClasses.FeeStructures
    Public Class FeeSetupExport
        Public Property FeeInputs As List(Of FeeInputExport)
        Public Property FeeStructures As List(Of Entities.FeeStructureEntity)
    End Class

    Public Class FeeInputExport
    End Class
End Namespace
