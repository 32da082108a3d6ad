' 012's DropdownDetails, with the per-item display and description sorting that the second generation's
' field settings add.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.SuperGrid
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Plugin.ACTAPPL


''' <summary>
''' Holds how a dropdown field is shown. The parameterless constructor leaves both flags False.
''' </summary>
Public Class DropdownDetails
  Public Property FieldType As AutoForms.TypeOfField
  Public Property DisplayAsRadioButtons As Boolean
  Public Property ShowDescriptionsInsteadOfItems As Boolean
  Public Property DoNotSortDropdownItemsWhenDescriptions As Boolean
  Public Property IndividualItemsDetails As New AutoForms.InvididualItemsDetails


  Public Sub New()
  End Sub

  Public Sub New(ByVal FieldType As AutoForms.TypeOfField, ByVal DisplayAsRadioButtons As Boolean, ByVal showDescriptions As Boolean)
    Me.FieldType = FieldType
    Me.DisplayAsRadioButtons = DisplayAsRadioButtons
    Me.ShowDescriptionsInsteadOfItems = showDescriptions
  End Sub
End Class
