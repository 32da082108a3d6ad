' A user control that pairs a filter text box with a list box. Callers assign the full item list
' to OriginalDatasource, and each key release in the text box rebinds the list box to the items
' whose DisplayMember property contains the typed text, ignoring case. DisplayMember must name a
' readable property of the items before filtering starts, because GetPropertyValue reads it by
' reflection on each item. Loading shows a placeholder row and a wait cursor until
' OriginalDatasource is next assigned. The inner list box and text box events are re-raised under
' this control's own names, so a host form only needs to subscribe to this control.
Imports System.ComponentModel

Namespace ACTExpo.Controls
Public Class FilteredDatasourceListbox

#Region "Constructors / Constants"
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region " Events "
    'mimic of listbox events
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DisplayMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    'mimic of textbox events
    Public Event FilterTextboxKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event FilterTextboxKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event FilterTextboxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event FilterTextboxLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FilterTextboxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FilterTextboxValidated(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FilterTextboxValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    'filter events
    Public Event FilterChanging(ByVal sender As Object, ByVal e As System.EventArgs) 'event if text filter is changing occured
    Public Event FilterChanged(ByVal sender As Object, ByVal e As FilterEventArgs) 'event if text filter occured

    ''' <summary>
    ''' Raised after filtering when the item selected before the key press is no longer in the
    ''' filtered list. It carries the filter text.
    ''' </summary>
    Public Event SelectionChangedByFilter(ByVal sender As Object, e As FilterEventArgs)

#End Region

#Region "Properties"
    ''' <summary>
    ''' TempReplaceNoItemFound compares the shown row against the current value of this property. If
    ''' the property is changed while the placeholder is visible, that method does nothing.
    ''' </summary>
    Public Property NoItemFoundString As String = "No item found"

    ''' <summary>
    ''' Intended to be followed by an OriginalDatasource assignment, which restores the default
    ''' cursor and enables the controls again.
    ''' </summary>
    Public Sub Loading()

        ' Going through the setter unbinds and disables both inner controls and resets the cursor.
        ' The next lines then swap its no-item row for the loading row, and the wait cursor is set
        ' after the reset.
        Me.OriginalDatasource = Nothing
        Me.Listbox.Items.Clear()
        Me.Listbox.Items.Add("Loading...")

        If Me.ParentForm IsNot Nothing Then
            ' Refresh repaints the form so the loading row is visible before the caller continues.
            Me.ParentForm.Refresh()
            Me.ParentForm.Cursor = Cursors.WaitCursor
        End If

    End Sub

    ''' <summary>
    ''' The unfiltered list. Every filter pass starts from this list, never from the list box's
    ''' current contents.
    ''' </summary>
    Private _originalDatasource As IEnumerable(Of Object)
    Public Property OriginalDatasource As IEnumerable(Of Object)
        Get
            Return _originalDatasource
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            _originalDatasource = value
            ' A list box's Items can only be edited while no DataSource is bound, so the
            ' placeholder row is cleared only in that case.
            If Me.Listbox.DataSource Is Nothing Then
                Me.Listbox.Items.Clear()
            End If
            ' A null or empty source leaves the list box unbound, showing a single
            ' NoItemFoundString row, with both controls disabled. TempReplaceNoItemFound checks
            ' for exactly this state.
            If _originalDatasource Is Nothing OrElse _originalDatasource.Count = 0 Then
                Me.FilterTextbox.Enabled = False
                Me.Listbox.DataSource = Nothing
                Me.Listbox.Items.Add(NoItemFoundString)
                Me.Listbox.Enabled = False
            Else
                ' ToList binds a new list. Later changes to the source sequence are not shown
                ' until the property is assigned again.
                Me.Listbox.DataSource = _originalDatasource.ToList
                Me.Listbox.DisplayMember = Me.DisplayMember
                Me.FilterTextbox.Enabled = True
                Me.Listbox.Enabled = True
            End If
            If Me.ParentForm IsNot Nothing Then
                Me.ParentForm.Cursor = Cursors.Default
            End If
        End Set
    End Property

    Public ReadOnly Property FilteredDatasource As IEnumerable(Of Object)
        Get
            ' The list from the last binding, or Nothing while the list box is unbound.
            Return CType(Me.lstBox.DataSource, IEnumerable(Of Object))
        End Get
    End Property

    Private _displayMember As String
    Public Property DisplayMember As String
        Get
            Return _displayMember
        End Get
        Set(ByVal Value As String)
            ' The field is kept for GetPropertyValue and for reapplying the member after each
            ' rebinding.
            _displayMember = Value
            Me.Listbox.DisplayMember = Value
        End Set
    End Property

    Public ReadOnly Property FilterTextbox As TextBox
        Get
            Return Me.txtFilter
        End Get
    End Property

    Public ReadOnly Property Listbox As ListBox
        Get
            Return Me.lstBox
        End Get
    End Property

    Public Property SelectedItem As Object
        Get
            Return Me.lstBox.SelectedItem
        End Get
        Set(ByVal Value As Object)
            Me.lstBox.SelectedItem = Value
        End Set
    End Property

    Public Property SelectedIndex As Integer
        Get
            Return Me.lstBox.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Me.lstBox.SelectedIndex = Value
        End Set
    End Property

#End Region

#Region " Event Handlers "
    'event_handler for changes in textbox
    Private Sub txtFilter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyUp
        ' Order of events: FilterTextboxKeyUp, then FilterChanging, then filtering, then
        ' FilterChanged, which is raised even when filtering throws.
        RaiseEvent FilterTextboxKeyUp(sender, e)
        RaiseEvent FilterChanging(sender, EventArgs.Empty)

        Try
            If Me.OriginalDatasource IsNot Nothing Then
                ' The selection is captured first, because rebinding the list box replaces its
                ' selection.
                Dim listboxSelectedItem = Listbox.SelectedItem

                If txtFilter.Text = "" Then
                    lstBox.DataSource = Me.OriginalDatasource.ToList
                Else
                    ' filter the listbox
                    Dim result = Me.OriginalDatasource.Where(Function(c) GetPropertyValue(c).IndexOf(Me.FilterTextbox.Text, System.StringComparison.InvariantCultureIgnoreCase) >= 0)

                    ' Where is lazy, so GetPropertyValue runs inside ToList. For example, the
                    ' filter "an" keeps items whose member is "Dan" or "ANNA" and drops "Bob". An
                    ' item without the property, or with a null value, throws here; the Catch then
                    ' leaves the previous binding in place.
                    If result IsNot Nothing Then
                        lstBox.DataSource = result.ToList
                        'Obligatoire
                        lstBox.DisplayMember = Me.DisplayMember
                    Else
                        lstBox.DataSource = Nothing
                    End If
                End If

                ' The match uses reference identity. If the old item survives the filter it is
                ' reselected; otherwise SelectionChangedByFilter reports the filter text.
                If listboxSelectedItem IsNot Nothing Then
                    Dim check = False

                    If Listbox.DataSource IsNot Nothing Then

                        For Each item In Listbox.Items
                            If item Is listboxSelectedItem Then
                                check = True
                                Me.Listbox.SelectedItem = item
                                Exit For
                            End If
                        Next item
                    End If

                    If Not check Then
                        RaiseEvent SelectionChangedByFilter(sender, New FilterEventArgs(Me.FilterTextbox.Text))
                    End If
                End If
            Else
                ' With no source, the key is swallowed and any text is wiped, so the box stays
                ' empty.
                e.Handled = True
                txtFilter.Text = ""
            End If
        Catch ex As Exception
            ' because careless user could enter strange search strings which could cause the listbox to
            ' warn on a invalid reference in GetPropertyValue, we have simply catch that.
        End Try
        RaiseEvent FilterChanged(sender, New FilterEventArgs(Me.FilterTextbox.Text))
    End Sub
#End Region

#Region "Sub Routines"
    ''' <summary>
    ''' Looks up the public property named by DisplayMember and returns its value as a string, or
    ''' Nothing when the value is null. If DisplayMember names no such property, GetProperty returns
    ''' Nothing and the next line throws.
    ''' </summary>
    Public Function GetPropertyValue(obj As Object) As String
        Dim objType As Type = obj.GetType()
        Dim propertyInfo As Reflection.PropertyInfo = objType.GetProperty(Me.DisplayMember)
        Return CStr(propertyInfo.GetValue(obj, Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing))
    End Function
#End Region


    ' call RaiseEvent to mimic behaviour of the listbox
    Private Sub lstBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBox.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub

    Private Sub lstBox_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBox.DataSourceChanged
        RaiseEvent DataSourceChanged(sender, e)
    End Sub

    Private Sub lstBox_DisplayMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBox.DisplayMemberChanged
        RaiseEvent DisplayMemberChanged(sender, e)
    End Sub

    'handles autoresizing if size of filtered listbox is changed

    Private Sub listbox_with_filter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The list box fills the control below a band one pixel taller than the text box. With
        ' Height 200 and a text box 20 high, the list box gets height 179 and top 21.
        Me.Listbox.Height = Me.Height - Me.FilterTextbox.Height - 1
        Me.Listbox.Top = Me.Height - Me.Listbox.Height
        Me.Listbox.Left = 0
        Me.Listbox.Width = Me.Width
    End Sub

    'textbox events - wrap them into new events to give the user of this control 
    'the possibility of retrieving the filtertextbox input.

    Private Sub txtFilter_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyDown
        RaiseEvent FilterTextboxKeyDown(sender, e)

        ' Blocks typing while no source is set. KeyUp also clears any text that got through.
        If Me.OriginalDatasource Is Nothing Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtFilter_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilter.KeyPress
        RaiseEvent FilterTextboxKeyPress(sender, e)
    End Sub

    Private Sub txtFilter_LostFocus(sender As Object, e As System.EventArgs) Handles txtFilter.LostFocus
        RaiseEvent FilterTextboxLostFocus(sender, e)
    End Sub

    Private Sub txtFilter_GotFocus(sender As Object, e As System.EventArgs) Handles txtFilter.GotFocus
        RaiseEvent FilterTextboxGotFocus(sender, e)
    End Sub

    Private Sub txtFilter_Validated(sender As Object, e As System.EventArgs) Handles txtFilter.Validated
        RaiseEvent FilterTextboxValidated(sender, e)
    End Sub

    Private Sub txtFilter_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtFilter.Validating
        RaiseEvent FilterTextboxValidating(sender, e)
    End Sub

    ''' <summary>
    ''' Changes the wording of the placeholder row only while the empty-source state is shown. The
    ''' next OriginalDatasource assignment clears the row again.
    ''' </summary>
    Public Sub TempReplaceNoItemFound(ByVal replaceString As String)
        ' A disabled list box can also be showing the Loading row, which the check below rejects.
        If Not Me.Listbox.Enabled Then
            'verify that "NoItemFound" is the underlying datasource
            If (Me.Listbox.Items.Count <> 1 OrElse
                Not TypeOf Me.Listbox.Items(0) Is String OrElse
                Me.Listbox.Items(0) <> Me.NoItemFoundString) Then
                Return
            End If

            ' Writing into Items is possible here because the empty state leaves the list box
            ' unbound.
            Me.Listbox.Items(0) = replaceString
        End If
    End Sub

End Class
End Namespace
