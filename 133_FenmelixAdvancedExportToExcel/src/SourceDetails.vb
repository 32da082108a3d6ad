' Bundles a grid with two table types, one for the view and one for the tab, all set once through
' the constructor.
Imports Fenmelix.ACTExpo

Public Class SourceDetails

	Public Property Grid As C1.Win.C1FlexGrid.C1FlexGrid
	Public Property TabTableType As ACTFunctions.TableType
	Public Property ViewTableType As ACTFunctions.TableType

	Public Sub New(grid As C1.Win.C1FlexGrid.C1FlexGrid, ttView As ACTFunctions.TableType, ttActTab As ACTFunctions.TableType)
		Me.Grid = grid
		Me.ViewTableType = ttView
		Me.TabTableType = ttActTab
	End Sub

End Class
