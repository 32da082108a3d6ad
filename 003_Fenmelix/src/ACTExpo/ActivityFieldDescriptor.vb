' Maps the Act! framework's activity field descriptors to the labels this add-on uses, and reads
' field values through those labels. ActivityFieldManager wraps each selected field in an
' ActivityFieldDescriptor and splits StartTime and EndTime into separate time and date entries,
' whose GetValue formats the raw value to match. ActivityFieldManager2 hands back the library's
' own DBFieldDescriptor objects, found by display name or by column name, or filtered to a fixed
' set. Every call fetches the descriptors from the framework again, and the GetFieldDescriptors
' methods use ActApplication.Instance instead of an application passed in.
Imports Act.Framework.ComponentModel
Imports Act.UI

Namespace ACTExpo
    <Obsolete("Use ActivityFieldManager2 instead")> _
    Public Class ActivityFieldManager
        ''' <summary>
        ''' Returns the descriptor whose mapped label equals displayName, or Nothing if none
        ''' matches. For example, "Start Date" matches the StartTime field through its second label,
        ''' so the result's GetValue yields a short date.
        ''' </summary>
        Public Shared Function GetFieldDescriptor(ByVal displayName As String, ACTAPP As ActApplication) As ActivityFieldDescriptor
            Dim r As ActivityFieldDescriptor = Nothing
            Dim d() As DBFieldDescriptor = ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            For Each fd As DBFieldDescriptor In d
                ' a(0) holds the field's main label and a(1) an optional second label; a(0) left
                ' as Nothing means the field is not offered at all.
                Dim a(1) As String
                Select Case fd.Name
                    Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority"
                        a(0) = fd.DisplayName
                        a(1) = Nothing
                    Case "StartTime"
                        a(0) = "Start Time"
                        a(1) = "Start Date"
                    Case "EndTime"
                        a(0) = "End Time"
                        a(1) = "End Date"
                    ' Fields outside the three cases get no labels and so can never be matched.
                    Case Else
                        a(0) = Nothing
                        a(1) = Nothing
                End Select
                If Not a(0) Is Nothing Then
                    If a(0) = displayName Then
                        r = New ActivityFieldDescriptor(a(0), fd)
                    ElseIf Not a(1) Is Nothing AndAlso a(1) = displayName Then
                        r = New ActivityFieldDescriptor(a(1), fd)
                    End If
                End If
                ' Stops at the first match, so if two fields share a label the one earlier in the
                ' framework's order wins.
                If Not r Is Nothing Then Exit For
            Next
            Return r
        End Function
        ''' <summary>
        ''' Builds the list in framework order; StartTime and EndTime each add two entries that
        ''' share one DBFieldDescriptor, so eleven matched fields give thirteen entries.
        ''' </summary>
        Public Shared Function GetFieldDescriptors() As ActivityFieldDescriptor()
            Dim makeDescriptor As ActivityFieldDescriptor
            Dim libraryDescriptors() As DBFieldDescriptor = Act.UI.ActApplication.Instance.ActFramework.Activities.GetFieldDescriptors()
            Dim descriptorList As New List(Of ActivityFieldDescriptor)
            For Each fieldDescriptor As DBFieldDescriptor In libraryDescriptors
                Select Case (fieldDescriptor.Name)
                    Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority"
                        makeDescriptor = New ActivityFieldDescriptor(fieldDescriptor.DisplayName, fieldDescriptor)
                        descriptorList.Add(makeDescriptor)
                    Case "StartTime"
                        descriptorList.Add(New ActivityFieldDescriptor("Start Time", fieldDescriptor))
                        descriptorList.Add(New ActivityFieldDescriptor("Start Date", fieldDescriptor))
                    Case "EndTime"
                        descriptorList.Add(New ActivityFieldDescriptor("End Time", fieldDescriptor))
                        descriptorList.Add(New ActivityFieldDescriptor("End Date", fieldDescriptor))
                End Select
            Next
            Return descriptorList.ToArray
        End Function
    End Class
    <Obsolete("Use ActivityFieldManager2 instead")> _
    Public Class ActivityFieldDescriptor
        Public Property DisplayName As String
        Public Property Name As String
        Public Property DBFieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
        ''' <summary>
        ''' Name is copied only when a descriptor is supplied; otherwise it stays Nothing.
        ''' </summary>
        Public Sub New(displayName As String, DBFieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor)
            Me.DisplayName = displayName
            Me.DBFieldDescriptor = DBFieldDescriptor
            If Me.DBFieldDescriptor Is Nothing = False Then
                Me.Name = DBFieldDescriptor.Name
            End If
        End Sub
        ''' <summary>
        ''' The format is chosen by DisplayName, not by field, so only the four split labels are
        ''' formatted and every other label returns the raw value. The VB named formats "Short Time"
        ''' and "Short Date" follow the current culture.
        ''' </summary>
        Public Function GetValue(record As Object) As Object
            If Me.DisplayName = "Start Time" OrElse Me.DisplayName = "End Time" Then
                Return Format(Me.DBFieldDescriptor.GetValue(record), "Short Time")
            ElseIf Me.DisplayName = "Start Date" OrElse Me.DisplayName = "End Date" Then
                Return Format(Me.DBFieldDescriptor.GetValue(record), "Short Date")
            End If
            Return Me.DBFieldDescriptor.GetValue(record)
        End Function
        ''' <summary>
        ''' Returning the label makes lists and combo boxes show the display name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.DisplayName
        End Function
    End Class
    Public Class ActivityFieldManager2
        ''' <summary>
        ''' Compares against the library's own DisplayName, with no relabelling, and returns the
        ''' first match or Nothing.
        ''' </summary>
        Public Shared Function GetFieldDescriptor(ByVal displayName As String, ACTAPP As ACT.UI.ActApplication) As Act.Framework.ComponentModel.DBFieldDescriptor
            Dim r As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Dim d() As Act.Framework.ComponentModel.DBFieldDescriptor = ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In d
                If fd.DisplayName = displayName Then
                    r = fd
                    Exit For
                End If
            Next
            Return r
        End Function
        ''' <summary>
        ''' Matches the internal column Name, such as "StartTime", rather than the display name.
        ''' </summary>
        Public Shared Function GetFieldDescriptorByColumnName(ByVal name As String, ACTAPP As ACT.UI.ActApplication) As Act.Framework.ComponentModel.DBFieldDescriptor
            Dim r As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Dim d() As Act.Framework.ComponentModel.DBFieldDescriptor = ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In d
                If fd.Name = name Then
                    r = fd
                    Exit For
                End If
            Next
            Return r
        End Function
        ''' <summary>
        ''' Returns the unwrapped descriptors for thirteen fixed names in framework order, with no
        ''' time/date split; IsTimeless and Type are included here but not in the older manager.
        ''' </summary>
        Public Shared Function GetFieldDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor()
            Dim libraryDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor = Act.UI.ActApplication.Instance.ActFramework.Activities.GetFieldDescriptors()
            Dim descriptorList As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
            For Each fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor In libraryDescriptors
                Select Case (fieldDescriptor.Name)
                    Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority", "StartTime", "EndTime", "IsTimeless", "Type"
                        descriptorList.Add(fieldDescriptor)
                End Select
            Next
            Return descriptorList.ToArray
        End Function
    End Class
End Namespace
