Imports Fenmelix.ACTExpo
Imports Act.Framework
''' <summary>
''' A field control pairs the on-screen control with the database field it updates.
''' </summary>
Public Interface IACTFieldControl
    Inherits IACTControl
    'the control that 'owns' the event to be captured and the table field that it will update
    ReadOnly Property ControlHandle() As System.Windows.Forms.Control
    ReadOnly Property LinkedTableField() As Act.Framework.ComponentModel.DBFieldDescriptor
End Interface
