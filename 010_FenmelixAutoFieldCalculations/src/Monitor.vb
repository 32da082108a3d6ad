' Finds the data-bound field controls on the currently shown layout and keeps them in four shared
' dictionaries, one each for contacts, companies, groups and opportunities, keyed by
' "TableName.ColumnName". Scan picks the dictionary for the current view type and walks the
' control tree through TreatTopControl and TreatControlIfFieldControl. Each recognised control is
' wrapped in an ACTFieldControl and handed to AddControl, which stores it and forwards its Enter,
' Validated and ValidatedValueChanged events to shared Monitor events. Callers fetch controls with
' GetControl, which scans lazily when the matching dictionary is still empty, and empty the
' dictionaries with Reset or Clear.
Imports Act.Framework.ComponentModel

Friend Class Monitor

    ''' <summary>
    ''' Each value is an ACTFieldControl stored as Object; GetControl converts it back. The key is
    ''' the descriptor's TableName, a dot and its ColumnName.
    ''' </summary>
    Public Shared ContactControls As New Dictionary(Of String, Object)
    Public Shared CompanyControls As New Dictionary(Of String, Object)
    Public Shared GroupControls As New Dictionary(Of String, Object)
    Public Shared OpportunityControls As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Raised from a control's Validated event; ChangeEvent comes from ValidatedValueChanged and
    ''' EntryEvent from Enter. Subscribers listen here once instead of on each control.
    ''' </summary>
    Public Shared Event ExitEvent(ByVal ac As ACTFieldControl)
    Public Shared Event ChangeEvent(ByVal ac As ACTFieldControl)
    Public Shared Event EntryEvent(ByVal ac As ACTFieldControl)
    Public Shared Event LayoutScanCompleted(ByVal v As ACTExpo.ACTFunctions.ViewType)
    Public Shared Event NewRecordManagerControlFound(ByVal RecordManagerControl As System.Windows.Forms.Control)

    ''' <summary>
    ''' When the view type is none of the four, currentDict stays Nothing and no control gets
    ''' stored, because Add on Nothing throws inside AddControl's Try. LayoutScanCompleted is still
    ''' raised with that type.
    ''' </summary>
    Friend Shared Sub Scan(ByVal View As Act.UI.IView)
        Dim currentDict As Dictionary(Of String, Object) = Nothing
        Plugin.Log.Write("++++++++++++++++++++++++++++++++++++++++++++++")
        Dim currentType As ACTExpo.ACTFunctions.ViewType = _
            ACTExpo.ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)
        'ce ne sont pas les views mais les layouts qui gèrent les champs:
        Select Case currentType
            Case ACTExpo.ACTFunctions.ViewType.Contact
                currentDict = ContactControls
                Plugin.Log.Write("Scanning contact screen")
            Case ACTExpo.ACTFunctions.ViewType.Company
                currentDict = CompanyControls
                Plugin.Log.Write("Scanning company screen")
            Case ACTExpo.ACTFunctions.ViewType.Group
                currentDict = GroupControls
                Plugin.Log.Write("Scanning group screen")
            Case ACTExpo.ACTFunctions.ViewType.Opportunity
                currentDict = OpportunityControls
                Plugin.Log.Write("Scanning opportunity screen")
            Case Else
                Try
                    Plugin.Log.Write("Exit: " & View.InterfaceDisplayName)
                Catch z As Exception
                End Try
        End Select

        TreatTopControl(View, currentDict, _
            ACTExpo.ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL.CurrentView))

        'On scanne les sub layout listu:
        Try
            ' When the application Tag holds an object of that type name, it is enumerated
            ' late-bound as a set of controls. Each one is scanned into the same dictionary as the
            ' main view. Any failure here is swallowed so the completion event still fires.
            If Not Plugin.ACTAPPL.Tag Is Nothing Then
                If Plugin.ACTAPPL.Tag.GetType.ToString = "Fenmelix.SubLayouts.SubLayoutFormList" Then
                    For Each c As System.Windows.Forms.Control In Plugin.ACTAPPL.Tag
                        TreatTopControl(c, currentDict, _
                            ACTExpo.ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL.CurrentView))
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

        Plugin.Log.Write("EndScan")
        Plugin.Log.Write("---------------------------------------------")
        RaiseEvent LayoutScanCompleted(currentType)
    End Sub

    ''' <summary>
    ''' Depth-first walk over the child controls. A child's own children are visited only when the
    ''' child itself was not registered, so nested parts of a recognised field are never registered
    ''' a second time.
    ''' </summary>
    Friend Shared Sub TreatTopControl(ByVal topControl As System.Windows.Forms.Control, _
        ByRef arr As Dictionary(Of String, Object), ByVal Table As ACTExpo.ACTFunctions.TableType)
        Dim cpt As Integer
        For cpt = 0 To topControl.Controls.Count - 1
            Debug.Print(topControl.Controls(cpt).Name)
            If Not TreatControlIfFieldControl(topControl.Controls(cpt), arr, Table) Then
                If topControl.Controls(cpt).Controls.Count > 0 Then
                    TreatTopControl(topControl.Controls(cpt), arr, Table)
                End If
            End If
        Next
    End Sub

    'Cette fonction gère les controles qui ont un field descriptor, ie les 
    'controles qui gèrent une info "fille" d'un objet "père" handled
    'par un record manager, records manager qui eux sont accessibles via
    'la propriété gérant les events "selectedsubject changed" par exemple
    'Propriété qui est devinée via window diff et record manager,
    'puisque le record manager possède une et une seule propriété de ce type
    'c'est forcément celle-ci.
    'bien entendu, c'est fastidieux de le faire au cas par cas pour 
    'chaque type de controle... le vrai solution est de trouver
    'l'interface implémentée par des controles devinables... et 
    'dans ce cas on sera automatique
    Private Shared Function TreatControlIfFieldControl(ByVal Control As System.Windows.Forms.Control, _
        ByRef arr As Dictionary(Of String, Object), _
            ByVal Table As ACTExpo.ACTFunctions.TableType) As Boolean
        ' Returns True only when a wrapper was built and handed to AddControl; every other path
        ' ends as False, so the caller goes on into the children. FieldDescriptor and Tag are read
        ' late-bound through CObj or With, so a control without them throws and lands in a Catch.
        Try
            'Textboxes ou autres:
            If ACTFieldControl.isTextBox(Control) OrElse _
                ACTFieldControl.isMemoControl(Control) OrElse _
                ACTFieldControl.isCheckBox(Control) Then
                With CObj(Control)
                    Try
                        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = _
                            .FieldDescriptor
                        Dim ac As New ACTFieldControl(Plugin.ACTAPPL, Control, Control, fd, _
                            False, Table)
                        AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End With
            ElseIf Control.GetType.ToString.IndexOf("RecordManagerSelector") > 0 Then
                RaiseEvent NewRecordManagerControlFound(Control)
                With Control
                    'dans le cas des recordmanagers dynamiques, pas de field 
                    'descriptor fixe:
                    'On exécute directement sur l'objet Sage:
                    Try
                        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                        ' Record manager selectors carry no fixed descriptor, so one is taken from
                        ' the framework manager matching Table. For any other table fd stays
                        ' Nothing and nothing is registered.
                        Select Case Table
                            Case ACTExpo.ACTFunctions.TableType.Contact
                                fd = Plugin.ACTAPPL.ActFramework.Contacts.GetRecordManagerFieldDescriptor
                            Case ACTExpo.ACTFunctions.TableType.Company
                                fd = Plugin.ACTAPPL.ActFramework.Companies.GetRecordManagerFieldDescriptor
                            Case ACTExpo.ACTFunctions.TableType.Group
                                fd = Plugin.ACTAPPL.ActFramework.Groups.GetRecordManagerFieldDescriptor
                            Case ACTExpo.ACTFunctions.TableType.Opportunity
                                fd = Plugin.ACTAPPL.ActFramework.Opportunities.GetRecordManagerFieldDescriptor
                        End Select
                        If Not fd Is Nothing Then
                            Dim ac As New ACTFieldControl(Plugin.ACTAPPL, Control, Control, fd, _
                                False, Table)
                            AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                            Return True
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                End With
            ElseIf Control.GetType.ToString = "Act.UI.OpportunityView.OpportunityListControl" Then
                'Cas particulier des opportunités : besoin du stage
                'stocké dans chaque ligne du grid dans un champ "hidden"
                'donc :
                With Control
                    Try
                        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = _
                            .Tag
                        ' When the Tag descriptor is the opportunity stage id, it is swapped for
                        ' the stage descriptor from GetStageFieldDescriptor. The dictionary key
                        ' then comes from the replacement's table and column names.
                        If fd.Name = "TBL_OPPORTUNITY.STAGEID" Then
                            'on a pas de fieldescriptor Stage, c'est dommage, on en fabrique
                            'un à la force du poignet avec la classe appropriée:
                            fd = Plugin.ACTAPPL.ActFramework.Opportunities.GetStageFieldDescriptor(False)
                        End If

                        Dim ac As New ACTFieldControl(Plugin.ACTAPPL, Control, Control, fd, _
                            False, Table)
                        AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                        Return True

                    Catch ex As Exception
                    End Try
                End With
            ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.StatusGroup" Then
                With CObj(Control)
                    Try
                        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = _
                            .FieldDescriptor
                        Dim ac As New ACTFieldControl(Plugin.ACTAPPL, Control, Control, fd, _
                            False, Table)
                        AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End With
            ElseIf Control.GetType.ToString = "System.Windows.Forms.UpDownBase+UpDownEdit" Then
                With CObj(Control)
                    Try
                        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = _
                            .Parent.FieldDescriptor
                        Dim ac As New ACTFieldControl(Plugin.ACTAPPL, Control, Control, fd, _
                            False, Table)
                        AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End With

            End If
        Catch ex As Exception
            ' Logs the type and descriptor name for diagnosis; controls lacking FieldDescriptor
            ' make this throw too, and that is ignored.
            Try
                With CObj(Control)
                    Plugin.Log.Write(.GetType.ToString & ": " & .FieldDescriptor.Name)
                End With
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Add runs before the handlers are attached. A duplicate key therefore throws before any
    ''' handler is wired, so the first control found for a field wins and later ones are dropped
    ''' silently. Rescanning a filled dictionary adds nothing new unless Reset or Clear runs first.
    ''' </summary>
    Private Shared Sub AddControl(ByVal FieldName As String, ByRef ac As ACTFieldControl, _
        ByVal arr As Dictionary(Of String, Object))
        Try
            arr.Add(FieldName, ac)
            AddHandler ac.Enter, AddressOf EntryEv
            AddHandler ac.Validated, AddressOf ExitEv
            AddHandler ac.ValidatedValueChanged, AddressOf ChangeEv
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties all four dictionaries but, unlike Reset, detaches no event handlers from the stored
    ''' wrappers.
    ''' </summary>
    Public Shared Sub Clear()
        Dim i As Integer
        For i = 0 To ContactControls.Count - 1
            ContactControls(i) = Nothing
        Next
        For i = 0 To CompanyControls.Count - 1
            CompanyControls(i) = Nothing
        Next
        For i = 0 To GroupControls.Count - 1
            GroupControls(i) = Nothing
        Next
        For i = 0 To OpportunityControls.Count - 1
            OpportunityControls(i) = Nothing
        Next
        ContactControls.Clear()
        CompanyControls.Clear()
        GroupControls.Clear()
        OpportunityControls.Clear()
    End Sub

    ''' <summary>
    ''' Returns Nothing for a view type outside the four, or for a key that is not present.
    ''' </summary>
    Shared Function GetControl(ByVal type As ACTExpo.ACTFunctions.ViewType, ByVal FullName As String) As ACTFieldControl
        Dim currentDict As Dictionary(Of String, Object) = Nothing
        Select Case type
            Case ACTExpo.ACTFunctions.ViewType.Contact
                currentDict = ContactControls
            Case ACTExpo.ACTFunctions.ViewType.Company
                currentDict = CompanyControls
            Case ACTExpo.ACTFunctions.ViewType.Group
                currentDict = GroupControls
            Case ACTExpo.ACTFunctions.ViewType.Opportunity
                currentDict = OpportunityControls
        End Select
        'On vérifie que l'on a déjà scanné le layout:
        'donc que le count du dictionnary
        'contactcontrols, companycontrols etc,correspond
        'est augmenté...
        If Not currentDict Is Nothing Then
            'On vérifie que le layout a été scanné:
            If currentDict.Count = 0 AndAlso _
                type = ACTExpo.ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL) Then
                'semble tjs fonctionner:
                Scan(Plugin.ACTAPPL.CurrentView)
            End If

            If currentDict.ContainsKey(FullName) Then
                ' The stored Object is converted implicitly to ACTFieldControl on return.
                Return currentDict(FullName)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Shared handlers attached in AddControl; they only re-raise the matching Monitor event with
    ''' the same wrapper.
    ''' </summary>
    Friend Shared Sub ExitEv(ByVal ac As ACTFieldControl)
        RaiseEvent ExitEvent(ac)
    End Sub

    Friend Shared Sub ChangeEv(ByVal ac As ACTFieldControl)
        RaiseEvent ChangeEvent(ac)
    End Sub

    Friend Shared Sub EntryEv(ByVal ac As ACTFieldControl)
        RaiseEvent EntryEvent(ac)
    End Sub

    ''' <summary>
    ''' Detaches the three forwarding handlers from each wrapper, then clears the dictionary. An
    ''' entry that is not an ACTFieldControl fails the conversion and is skipped. Setting ac to
    ''' Nothing only clears the loop's local variable.
    ''' </summary>
    Shared Sub Reset(ByVal h As Dictionary(Of String, Object))
        Dim i As KeyValuePair(Of String, Object)
        For Each i In h
            Try
                Dim ac As ACTFieldControl = i.Value

                RemoveHandler ac.Enter, AddressOf EntryEv
                RemoveHandler ac.Validated, AddressOf ExitEv
                RemoveHandler ac.ValidatedValueChanged, AddressOf ChangeEv
                ac = Nothing
            Catch ex As Exception
            End Try
        Next
        h.Clear()
    End Sub

End Class
