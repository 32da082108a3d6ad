''' <summary>
''' Lets the user pick a default grid scheme for each numbered slot of five view kinds: contact,
''' company, group, opportunity and list views. On load, each kind's combo boxes are collected into
''' a list in slot order, filled with the available schemes plus a leading blank entry, and
''' preselected from SchemeManager.GetDefault for that view type and index. On OK, every combo's
''' choice is written back through SchemeManager.SetDefault with the same view type and index.
''' Because the list position is the slot number in both directions, the Add order in Load must
''' match the slots the rest of the program expects.
''' </summary>
Public Class frmDefaults
    Public Enum ObjectTypeEnum
        Scheme
        Rule
    End Enum

    ''' <summary>
    ''' Each list's index i is the slot number passed to GetDefault and SetDefault; the lists hold
    ''' 8, 6, 6, 7 and 7 combos respectively.
    ''' </summary>
    Private contactCboList As New List(Of ComboBox)
    Private companyCboList As New List(Of ComboBox)
    Private groupCboList As New List(Of ComboBox)
    Private oppCboList As New List(Of ComboBox)
    Private listviewCboList As New List(Of ComboBox)

    ''' <summary>
    ''' Unless assigned before Load runs, this holds Scheme, the enum's first member, so the scheme
    ''' branch is taken.
    ''' </summary>
    Private _objectType As ObjectTypeEnum
    Private Sub frmDefaults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        contactCboList.Add(cbo0)
        contactCboList.Add(cbo1)
        contactCboList.Add(cbo2)
        contactCboList.Add(cbo3)
        contactCboList.Add(cbo4)
        contactCboList.Add(cbo5)
        contactCboList.Add(cbo6)
        contactCboList.Add(cbo7)

        companyCboList.Add(cboC0)
        companyCboList.Add(cboC1)
        companyCboList.Add(cboC2)
        companyCboList.Add(cboC3)
        companyCboList.Add(cboC4)
        companyCboList.Add(cboC5)

        groupCboList.Add(cboG0)
        groupCboList.Add(cboG1)
        groupCboList.Add(cboG2)
        groupCboList.Add(cboG3)
        groupCboList.Add(cboG4)
        groupCboList.Add(cboG5)

        oppCboList.Add(cboO0)
        oppCboList.Add(cboO1)
        oppCboList.Add(cboO2)
        oppCboList.Add(cboO3)
        oppCboList.Add(cboO4)
        oppCboList.Add(cboO5)
        oppCboList.Add(cboO6)

        listviewCboList.Add(cboL0)
        listviewCboList.Add(cboL1)
        listviewCboList.Add(cboL2)
        listviewCboList.Add(cboL3)
        listviewCboList.Add(cboL4)
        listviewCboList.Add(cboL5)
        listviewCboList.Add(cboL6)

        If _objectType = ObjectTypeEnum.Scheme Then
            ' Load the schemes
            Dim schemeList As List(Of GridScheme) = SchemeManager.GetAvailableSchemes()
            For i As Integer = 0 To contactCboList.Count - 1
                LoadSchemesInCombo(schemeList, contactCboList(i), SchemeManager.GetDefault(ACTExpo.ACTFunctions.ViewType.Contact, i))
            Next
            For i As Integer = 0 To companyCboList.Count - 1
                LoadSchemesInCombo(schemeList, companyCboList(i), SchemeManager.GetDefault(ACTExpo.ACTFunctions.ViewType.Company, i))
            Next
            For i As Integer = 0 To groupCboList.Count - 1
                LoadSchemesInCombo(schemeList, groupCboList(i), SchemeManager.GetDefault(ACTExpo.ACTFunctions.ViewType.Group, i))
            Next
            For i As Integer = 0 To oppCboList.Count - 1
                LoadSchemesInCombo(schemeList, oppCboList(i), SchemeManager.GetDefault(ACTExpo.ACTFunctions.ViewType.Opportunity, i))
            Next
            For i As Integer = 0 To listviewCboList.Count - 1
                LoadSchemesInCombo(schemeList, listviewCboList(i), SchemeManager.GetDefault(ACTExpo.ACTFunctions.ViewType.ListViews, i))
            Next
        Else

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds one combo as a blank entry followed by every scheme, then selects the scheme whose
    ''' file name equals defaultScheme ignoring case. For example, a stored default of "Blue.XML"
    ''' selects the scheme whose GetFileName gives "blue.xml". The first match wins. With an empty
    ''' default or no match, nothing is selected, because Clear has reset the selection.
    ''' </summary>
    Private Sub LoadSchemesInCombo(ByVal list As List(Of GridScheme), ByVal cbo As ComboBox, ByVal defaultScheme As String)
        cbo.Items.Clear()
        cbo.Items.Add("")
        Dim sc As GridScheme
        For Each sc In list
            cbo.Items.Add(sc)
        Next
        ' Shows each GridScheme by its Name property; the blank string entry is shown as is.
        cbo.DisplayMember = "Name"
        If Not defaultScheme = String.Empty Then
            For Each existScheme In cbo.Items
                ' The type test skips the blank string entry, which has no GetFileName.
                ' existScheme is typed Object here, so GetFileName is resolved at run time.
                If TypeOf existScheme Is GridScheme AndAlso existScheme.GetFileName.ToString.ToLower = defaultScheme.ToLower Then
                    cbo.SelectedItem = existScheme
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same filling as LoadSchemesInCombo, but the file name is compared to defaultScheme exactly,
    ''' so case matters.
    ''' </summary>
    Private Sub LoadRulesInCombo(ByVal list As List(Of GridScheme), ByVal cbo As ComboBox, ByVal defaultScheme As String)
        cbo.Items.Clear()
        cbo.Items.Add("")
        Dim sc As GridScheme
        For Each sc In list
            cbo.Items.Add(sc)
        Next
        cbo.DisplayMember = "Name"
        If Not defaultScheme = String.Empty Then
            For Each existScheme In cbo.Items
                If TypeOf existScheme Is GridScheme AndAlso existScheme.GetFileName = defaultScheme Then
                    cbo.SelectedItem = existScheme
                    Return
                End If
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For i As Integer = 0 To contactCboList.Count - 1
            ' SelectedItem is Nothing when Load found no matching default, and a String when the
            ' blank entry is chosen. Both store an empty string, which Load reads back as no
            ' default.
            If contactCboList(i).SelectedItem Is Nothing OrElse TypeOf contactCboList(i).SelectedItem Is String Then
                SchemeManager.SetDefault(String.Empty, ACTExpo.ACTFunctions.ViewType.Contact, i)
            Else : SchemeManager.SetDefault(DirectCast(contactCboList(i).SelectedItem, GridScheme).GetFileName, ACTExpo.ACTFunctions.ViewType.Contact, i)
            End If
        Next
        ' Company slots 0 to 5 are saved the same way as contacts.
        For i As Integer = 0 To companyCboList.Count - 1
            If companyCboList(i).SelectedItem Is Nothing OrElse TypeOf companyCboList(i).SelectedItem Is String Then
                SchemeManager.SetDefault(String.Empty, ACTExpo.ACTFunctions.ViewType.Company, i)
            Else : SchemeManager.SetDefault(DirectCast(companyCboList(i).SelectedItem, GridScheme).GetFileName, ACTExpo.ACTFunctions.ViewType.Company, i)
            End If
        Next
        ' Group slots 0 to 5 are saved the same way.
        For i As Integer = 0 To groupCboList.Count - 1
            If groupCboList(i).SelectedItem Is Nothing OrElse TypeOf groupCboList(i).SelectedItem Is String Then
                SchemeManager.SetDefault(String.Empty, ACTExpo.ACTFunctions.ViewType.Group, i)
            Else : SchemeManager.SetDefault(DirectCast(groupCboList(i).SelectedItem, GridScheme).GetFileName, ACTExpo.ACTFunctions.ViewType.Group, i)
            End If
        Next
        ' Opportunity slots 0 to 6 are saved the same way.
        For i As Integer = 0 To oppCboList.Count - 1
            If oppCboList(i).SelectedItem Is Nothing OrElse TypeOf oppCboList(i).SelectedItem Is String Then
                SchemeManager.SetDefault(String.Empty, ACTExpo.ACTFunctions.ViewType.Opportunity, i)
            Else : SchemeManager.SetDefault(DirectCast(oppCboList(i).SelectedItem, GridScheme).GetFileName, ACTExpo.ACTFunctions.ViewType.Opportunity, i)
            End If
        Next
        ' List view slots 0 to 6 are saved the same way.
        For i As Integer = 0 To listviewCboList.Count - 1
            If listviewCboList(i).SelectedItem Is Nothing OrElse TypeOf listviewCboList(i).SelectedItem Is String Then
                SchemeManager.SetDefault(String.Empty, ACTExpo.ACTFunctions.ViewType.ListViews, i)
            Else : SchemeManager.SetDefault(DirectCast(listviewCboList(i).SelectedItem, GridScheme).GetFileName, ACTExpo.ACTFunctions.ViewType.ListViews, i)
            End If
        Next
        ' All slots are written before this line. When the form is shown modally, setting
        ' DialogResult closes it and returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes a modal dialog without calling SetDefault, so the stored defaults stay as they
        ' were.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
