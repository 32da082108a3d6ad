' Finds the list component behind the Act view on screen. It tests which view interface
' CurrentView implements and passes a per-type member name to Hack.GetFieldValue. Checks run in
' order, so the first matching interface wins.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Licensing
Imports Act.Shared.Licensing
Imports Act.UI
Imports Act.UI.Picklist
Imports Act.UI.Core
Imports Act.Shared.Windows.Forms.UIComponents

Namespace ACTExpo
Public Class ListComponent

    Public Shared Function GetListComponent(ByVal Actappl As Act.UI.ActApplication) As Object
        Dim listComponent As Object = Nothing

        ' Contact and company views both use "clc". A view of any other type returns Nothing.
        If TypeOf Actappl.CurrentView Is Act.UI.IContactView Then
            listComponent = Hack.GetFieldValue(Actappl.CurrentView, "clc")
        ElseIf TypeOf Actappl.CurrentView Is Act.UI.ICompanyView Then
            listComponent = Hack.GetFieldValue(Actappl.CurrentView, "clc")
        ElseIf TypeOf Actappl.CurrentView Is Act.UI.IGroupView Then
            listComponent = Hack.GetFieldValue(Actappl.CurrentView, "glc")
        ElseIf TypeOf Actappl.CurrentView Is Act.UI.IOpportunityView Then
            listComponent = Hack.GetFieldValue(Actappl.CurrentView, "olc")

        End If
        Return listComponent
    End Function

End Class
End Namespace
