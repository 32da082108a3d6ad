''' <summary>
''' Holds the serializable settings of one coloring rule: the field and table it tests, its operator
''' and criteria value, and the colors to apply when it matches. Colors are stored as HTML color
''' strings, so they persist as plain text. The Color properties parse these strings on every read,
''' and the matching Set methods convert a Color back into a string. CriteriaRealValue expands date
''' keywords into the current date, and FieldDescriptor resolves the field name through a lookup
''' chosen by TableType.
''' </summary>
<Serializable()> _
Public MustInherit Class ColoringRule
    Public Enum TableTypeEnum
        Activity
        Contact
        Company
        Library
        Group
        History
        Note
        Opportunity
        Relationship
        SecondaryContact
        Product
    End Enum
    Public Property FieldDescriptorName As String
    Public Property CriteriaValue As String
    '' This criteria value, without client tokens replaced by the corresponding values - Used to store the saved form of the rule
    Public ReadOnly Property [CriteriaRealValue](dt As RuleManager.DataTypeEnum) As String
        Get
            Select Case dt
                Case RuleManager.DataTypeEnum.Date
                    ' Keywords match without regard to case. CriteriaValue must not be Nothing for
                    ' date fields, because ToLower is called on it.
                    Select Case Me.CriteriaValue.ToLower()
                        Case "today"
                            ' For example, a stored "Today" on a date field yields today's date in
                            ' the current culture's short date format, while a literal date such
                            ' as "01/02/2020" passes through unchanged.
                            Return Now.ToShortDateString()
                        Case "yesterday"
                            Return Now.AddDays(-1).ToShortDateString()
                        Case "tomorrow"
                            Return Now.AddDays(1).ToShortDateString()
                        Case Else
                            Return Me.CriteriaValue
                    End Select
                Case Else
                    Return Me.CriteriaValue
            End Select

        End Get
    End Property
    ''' <summary>
    ''' The defaults give white cells with black text and links until a color is set.
    ''' </summary>
    Public Property BackColorHtml As String = "White"
    Public Property ForeColorHtml As String = "Black"
    Public Property LinkForeColorHtml As String = "Black"
    Public Property Name As String
    Public Property FieldOperator As Act.Framework.Lookups.OperatorEnum
    Public Property TableType As TableTypeEnum

    Public ReadOnly Property DisplayName As String
        Get
            Return Me.Name
        End Get
    End Property
    ReadOnly Property FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Dim ans As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            ' An empty field name skips every lookup, so the property returns Nothing.
            If Me.FieldDescriptorName <> String.Empty Then
                Select Case Me.TableType
                    Case TableTypeEnum.Activity
                        ' Activity fields need their own column-name lookup, and Product fields
                        ' are resolved through the opportunity field lookup.
                        ans = ACTExpo.ActivityFieldManager2.GetFieldDescriptorByColumnName(Me.FieldDescriptorName, Plugin.ACTAPPL)
                    Case TableTypeEnum.Product
                        ans = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(Me.FieldDescriptorName, True)
                    Case Else
                        Try
                            ' Only this branch catches errors: a failed lookup for any other table
                            ' type yields Nothing instead of an exception.
                            ans = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(Me.FieldDescriptorName, True)
                        Catch ex As Exception
                            ' nothing - we get the field descriptor if we can, but then return nothing
                        End Try

                End Select
            End If
            Return ans
        End Get
    End Property
    ReadOnly Property BackColor As Drawing.Color
        Get
            ' The stored string is parsed again on each read, so editing BackColorHtml directly
            ' changes what this returns.
            Return System.Drawing.ColorTranslator.FromHtml(Me.BackColorHtml)
        End Get
    End Property
    Sub SetBackColor(value As Drawing.Color)
        ' ToHtml writes known colors as names such as "Red" and other colors as "#RRGGBB" hex, and
        ' FromHtml reads both forms back.
        Me.BackColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
    ReadOnly Property ForeColor As Drawing.Color
        Get
            Return System.Drawing.ColorTranslator.FromHtml(Me.ForeColorHtml)
        End Get
    End Property
    Sub SetForeColor(value As Drawing.Color)
        Me.ForeColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
    ReadOnly Property LinkForeColor As Drawing.Color
        Get
            Return System.Drawing.ColorTranslator.FromHtml(Me.LinkForeColorHtml)
        End Get
    End Property
    Sub SetLinkForeColor(value As Drawing.Color)
        Me.LinkForeColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
End Class
