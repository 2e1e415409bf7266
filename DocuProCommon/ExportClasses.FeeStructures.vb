Namespace ExportClasses.FeeStructures
    ''' <summary>
    ''' Pairs fee inputs, reduced to just Name and Code, with full fee structure entities, each of
    ''' which carries its nested FeeItems.
    ''' </summary>
    Public Class FeeSetupExport
        Public Property FeeInputs As List(Of FeeInputExport)
        Public Property FeeStructures As List(Of Entities.FeeStructureEntity)
    End Class

    Public Class FeeInputExport
        Public Property Name As String
        Public Property Code As String
    End Class
End Namespace
