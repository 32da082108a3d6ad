Imports Act.Framework.ComponentModel
Imports Act.Framework.Core

''' <summary>
''' Displays a <see cref="Act.Framework.Entity">Entity</see> within a <see cref="System.Windows.Forms.ListBox">ListBox</see>.
''' </summary>
Partial Public Class SegmentTypeDisplay : Implements Act.Framework.ComponentModel.IDataSelector

    Private segmentTypeEntityEntity As SegmentTypeEntity

#Region " Private Members "

    ''' <summary>Holds the currently selected record.</summary>
    Private currentRecord As Record

    Private WithEvents dataSourceBinding As System.Windows.Forms.BindingSource

    ''' <summary>Holds the descriptor of the bound field, if any.</summary>
    Private currentField As DBFieldDescriptor

    ''' <summary>Holds the registry of events handled for the current record.</summary>
    Private eventHandlers As Generic.Dictionary(Of Integer, ComponentModel.PropertyChangedEventHandler)

    ''' <summary>Holds the SegmentTypetity displayed by this component instance.</summary>
    Private segmenttype As SegmentTypeEntity

    ''' <summary>Holds display condition(s), if any.</summary>
    Private displayCondition As IFilterCriteria

    ''' <summary>Used to create unique IDs for event registry.</summary>
    Private eventCount As Integer

    ''' <summary>Used for populating the access mode dropdown.</summary>
    Private modes As Generic.Dictionary(Of ChildEntityAccessMode, String)

#End Region

#Region " Events exposed by the control "

    ''' <summary>
    ''' The control is a composite control and handles events from 
    ''' multiple sub-controls internally.  However, for the convenience 
    ''' of the consumer, some events are exposed.
    ''' </summary>
    Public Shadows Event LostFocus As System.EventHandler

#End Region

    ''' <summary>
    ''' se must not be Nothing; its list's current position becomes the initial record.
    ''' </summary>
    Public Sub New(ByVal se As SegmentTypeEntity)

        MyBase.New()

        ' Both dictionaries must exist before PopulateAccessModes adds entries to them.
        eventHandlers = New Generic.Dictionary(Of Integer, System.ComponentModel.PropertyChangedEventHandler)
        modes = New Generic.Dictionary(Of ChildEntityAccessMode, String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        ' Set-up the instance.
        segmenttype = se
        ' Dictionary.Add throws on a duplicate key, so this runs only once per instance.
        PopulateAccessModes()
        currentRecord = segmenttype.EntityList.CurrentPosition

    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Triggers a validation on the display.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        ' Always reports valid; no child control is checked.
        Dim valid As Boolean = True
        Return valid
    End Function

    ''' <summary>
    ''' Refreshes the display to show changes.
    ''' </summary>
    Public Overrides Sub Refresh()

        ' Reads the list's current position on every refresh rather than the record cached at
        ' construction, so the label follows list navigation. The text is the localized
        ' prefix, one space, then the display name.
        Dim record As Record = segmenttype.EntityList.CurrentPosition
        lblRecord.Text = Localizer.GetString("RecordPrefix") & " " & record.DisplayName

        MyBase.Refresh()

    End Sub

    ''' <summary>
    ''' Enumeration detailing the ways in which an <see cref="Act.Framework.Entity">entity</see> linked
    ''' in a one-to-many or many-to-many relationship.
    ''' </summary>
    Public Enum ChildEntityAccessMode As Integer
        ''' <summary>The user can link any available records of the child entity.</summary>
        UnrestrictedLink
        ''' <summary>The user must link from those linked to the parent record.</summary>
        ConstrainedLink
    End Enum

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Re-raises as this control's LostFocus with Me as sender, so consumers see the composite
    ''' control rather than the inner one.
    ''' </summary>
    Private Sub Control_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent LostFocus(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' One localized label for each ChildEntityAccessMode value.
    ''' </summary>
    Private Sub PopulateAccessModes()

        modes.Add(ChildEntityAccessMode.UnrestrictedLink, ComponentModel.Localizer.GetString("AccessModeCanAddAnywhere"))
        modes.Add(ChildEntityAccessMode.ConstrainedLink, ComponentModel.Localizer.GetString("AccessModeConstrained"))

    End Sub

#End Region

#Region " IDataSelector Members "

    ''' <summary>
    ''' Declared to satisfy IDataSelector.
    ''' </summary>
    Public Event DataSelection As EventHandler(Of Act.Framework.ComponentModel.DataSelectionEventArgs) Implements Act.Framework.ComponentModel.IDataSelector.DataSelection

#End Region

End Class
