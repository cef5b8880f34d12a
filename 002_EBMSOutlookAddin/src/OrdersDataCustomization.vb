''' <summary>
''' Every region is empty, so this class adds no members or behaviour.
''' </summary>
Public Class OrdersDataCustomization

#Region "Property Delcarations"
#End Region 'Property Delcarations

#Region "Event Handlers"

#End Region 'Event Handlers

#Region "Declarations   "
#End Region 'Declarations   

#Region "Methods"

#Region "Data Methods"

#End Region 'Data Methods

#Region "Maintence Methods"

#End Region 'Maintence Methods

#End Region 'Methods

End Class
