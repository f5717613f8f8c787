''' <summary>
''' DataGridView column whose CellTemplate setter accepts only Nothing or a LanneNex.NumericTextCell
''' or subclass. Any other cell type throws InvalidCastException, and the getter returns the base
''' template unchanged.
''' </summary>
Public NotInheritable Class NumericColumn
    Inherits DataGridViewColumn

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            If value IsNot Nothing AndAlso _
                Not GetType(LanneNex.NumericTextCell).IsAssignableFrom(value.GetType) Then
                Throw New InvalidCastException _
                    ("Must be a NumericTextCell or inherited from it")
            End If

            MyBase.CellTemplate = value
        End Set
    End Property
End Class
