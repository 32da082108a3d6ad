' Applies a color scheme and conditional formatting rules to the grid this class wraps.
' ApplySchemeAndRuleSet is the entry point: it chooses the grid draw mode, clears the grid's
' styles, builds eight named base cell styles from the scheme and gives one to every data cell
' based on row or column parity, link status and whether the activity is cleared. It then tests
' each rule against column values, overlays the rule styles on matching cells and reports the
' matching rows to the status bar. The link column picked in the constructor from the grid's name
' drives both link styling and the draw-mode choice. CurrentScheme and CurrentRuleSet hold the
' last non-temporary choices and are used as defaults when a caller passes nothing.
Imports Fenmelix
Imports Act.Framework

Public Class GridGroup
  Inherits ActAppUI.GridToolStripPair


  Friend DefaultScheme As GridScheme

#Region "Grid Properties"
  Public Property ToolstripComboBox As ToolStripComboBox
  ''' <summary>
  ''' Set only by ApplyScheme when the change is not temporary; ApplySchemeAndRuleSet falls back to
  ''' it when no scheme is passed.
  ''' </summary>
  Public Property CurrentScheme As GridScheme
  ''' <summary>
  ''' Holds either a single Rule or a RuleSet, because ApplyRuleSet accepts both and wraps a lone
  ''' Rule itself.
  ''' </summary>
  Public Property CurrentRuleSet As Object
  Public Property ExpectedTopRowHeight As Integer = -1
  Public Property LinkColumnName As String = Nothing
  Public Property ViewType As ACTExpo.ACTFunctions.ViewType
#End Region

#Region "Other Properties"
  ''' <summary>
  ''' Each value is a sum: 4 for the odd (alternate) row or column, 2 for a cleared activity and 1
  ''' for a link cell. GetStyleTypeToApply relies on this, and the order must match styleArray in
  ''' ApplyScheme because the value is used as the list index.
  ''' </summary>
  Public Enum StyleTypeEnum
    even = 0
    evenLink = 1
    evenStrikeout = 2
    evenLinkStrikeout = 3
    uneven = 4
    unevenLink = 5
    unevenStrikeout = 6
    unevenLinkStikeout = 7
  End Enum
#End Region

#Region "Constructors"
  ''' <summary>
  ''' The wrapped grid's name selects which column is drawn as a link. A name not listed here leaves
  ''' LinkColumnName as Nothing, which IsCellLink and ShouldDisableOwnerDrawByAct treat as no link
  ''' column.
  ''' </summary>
  Public Sub New(ByVal pair As ActAppUI.GridToolStripPair, ByVal viewType As ACTExpo.ACTFunctions.ViewType)
    MyBase.New(pair.Name, pair.Grid, pair.Toolstrip)
    Me.ViewType = viewType
    Select Case Me.Name
      Case SchemeManager.ListviewsEnum.ContactListView.ToString
        Me.LinkColumnName = "TBL_CONTACT.COMPANYNAME"
      Case SchemeManager.ListviewsEnum.OpportunityListView.ToString
        Me.LinkColumnName = "VWT_OPPORTUNITY_ASSOCIATED_DATA.CONTACT"
      Case SchemeManager.ContactTabsEnum.activitiesTab.ToString
        Me.LinkColumnName = "ListDisplayScheduledWith"
      Case SchemeManager.ContactTabsEnum.contactAssociationTab.ToString
        Me.LinkColumnName = "TBL_CONTACT.FULLNAME"
      Case SchemeManager.CompanyGroupTabsEnum.activitiesTab.ToString
        Me.LinkColumnName = "ListDisplayScheduledWith"
      Case SchemeManager.CompanyGroupTabsEnum.contactsTab.ToString
        Me.LinkColumnName = "TBL_CONTACT.FULLNAME"
      Case SchemeManager.CompanyGroupTabsEnum.opportunityTab.ToString
        Me.LinkColumnName = "VWT_OPPORTUNITY_ASSOCIATED_DATA.CONTACT"
      Case SchemeManager.OppTabsEnum.activitiesTab.ToString
        Me.LinkColumnName = "ListDisplayScheduledWith"
      Case SchemeManager.OppTabsEnum.contactsTab.ToString
        Me.LinkColumnName = "TBL_CONTACT.FULLNAME"
      Case SchemeManager.ListviewsEnum.TaskView.ToString
        Me.LinkColumnName = "ListDisplayScheduledWith"
    End Select
  End Sub
#End Region

#Region "Look Methods"

  ''' <summary>
  ''' Omitted arguments fall back to the current scheme and rule set, so a plain call reapplies the
  ''' existing look, for example after the grid's data changes.
  ''' </summary>
  Public Sub ApplySchemeAndRuleSet(Optional ByVal scheme As GridScheme = Nothing, Optional ByVal ruleSet As Object = Nothing, Optional ByVal temporaryChange As Boolean = False)

    If scheme Is Nothing Then
      scheme = Me.CurrentScheme
    End If
    If ruleSet Is Nothing Then
      ruleSet = Me.CurrentRuleSet
    End If


    ' bug in int14.1 / disable owner drawing if appropriate 
    If ShouldDisableOwnerDrawByAct(scheme) Then
      CType(Me.Grid, C1.Win.C1FlexGrid.C1FlexGrid).DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.Normal
    Else
      CType(Me.Grid, C1.Win.C1FlexGrid.C1FlexGrid).DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
    End If

    ' Removes styles from an earlier pass before ApplyScheme adds the named base styles again with
    ' Styles.Add.
    Me.Grid.Styles.Clear()
    Me.ApplyScheme(scheme, temporaryChange)

    ' Runs after the base styles so that rule styles replace them on the matching cells.
    Me.ApplyRuleSet(ruleSet)

  End Sub

  ''' <summary>
  ''' For activity grids this returns True unless the scheme sets SkipActivitiesForecolor, and False
  ''' when there is no scheme. For other grids it returns True whenever a link column is set.
  ''' </summary>
  Private Function ShouldDisableOwnerDrawByAct(scheme As GridScheme) As Boolean

    If Me.IsActivityList Then
      If scheme IsNot Nothing Then
        Return Not scheme.SkipActivitiesForecolor
      Else
        Return False
      End If
    Else
      ' VB string equality treats Nothing as equal to String.Empty, so a grid without a mapped
      ' link column keeps owner drawing.
      Return Not Me.LinkColumnName = String.Empty
    End If

  End Function

  ''' <summary>
  ''' Does nothing when scheme is Nothing, so the styles cleared by the caller are not rebuilt in
  ''' that case.
  ''' </summary>
  Private Sub ApplyScheme(ByVal scheme As GridScheme, ByVal temporaryChange As Boolean)

    If scheme IsNot Nothing Then

      Me.Grid.Font = scheme.Font(Me.Grid)

      Me.Grid.Styles.Highlight.BackColor = scheme.HighlightBackColor
      Me.Grid.Styles.Highlight.ForeColor = scheme.HighlightForeColor
      Me.Grid.Styles.EmptyArea.BackColor = System.Drawing.Color.White

      'create styles
      Dim evenStyle As C1.Win.C1FlexGrid.CellStyle = GetEvenStyle(scheme, "Expo_even")
      Dim evenLinkStyle As C1.Win.C1FlexGrid.CellStyle = GetEvenStyle(scheme, "Expo_evenLink", True)
      Dim evenStrikeoutLinkStyle As C1.Win.C1FlexGrid.CellStyle = GetEvenStyle(scheme, "Expo_evenStrikeout", False, True)
      Dim evenLinkStrikeoutLinkStyle As C1.Win.C1FlexGrid.CellStyle = GetEvenStyle(scheme, "Expo_evenLinkStrikeout", True, True)

      Dim unevenStyle As C1.Win.C1FlexGrid.CellStyle = GetUnevenStyle(scheme, "Expo_uneven")
      Dim unevenLinkStyle As C1.Win.C1FlexGrid.CellStyle = GetUnevenStyle(scheme, "Expo_unevenLink", True)
      Dim unevenStrikeoutStyle As C1.Win.C1FlexGrid.CellStyle = GetUnevenStyle(scheme, "Expo_unevenStrikeout", False, True)
      Dim unevenLinkStrikeoutStyle As C1.Win.C1FlexGrid.CellStyle = GetUnevenStyle(scheme, "Expo_unevenLinkStrikeout", True, True)

      ' The list order matches StyleTypeEnum, so the enum value computed for a cell is its index
      ' here.
      Dim styleArray As New List(Of C1.Win.C1FlexGrid.CellStyle) From {evenStyle, evenLinkStyle, evenStrikeoutLinkStyle, evenLinkStrikeoutLinkStyle, unevenStyle, unevenLinkStyle, unevenStrikeoutStyle, unevenLinkStrikeoutStyle}

      'apply styles
      If scheme.Colors.Direction = SchemeColors.DirectionEnum.Rows Then
        ' Row 0 is the header row and keeps its style. Data rows start at 1, and every column,
        ' including column 0, is styled.
        For rowIndex As Integer = 1 To Me.Grid.Rows.Count - 1

          For colIndex As Integer = 0 To Me.Grid.Cols.Count - 1

            Dim styleTypeToApply As GridGroup.StyleTypeEnum = Me.GetStyleTypeToApply(rowIndex, colIndex, SchemeColors.DirectionEnum.Rows)
            Me.Grid.SetCellStyle(rowIndex, colIndex, styleArray.Item(CInt(styleTypeToApply)))

          Next colIndex


        Next rowIndex
      Else
        ' This branch differs from the one above only in loop nesting and in the direction passed,
        ' which makes columns alternate instead of rows.
        For colIndex As Integer = 0 To Me.Grid.Cols.Count - 1
          For rowIndex As Integer = 1 To Me.Grid.Rows.Count - 1

            Dim styleTypeToApply As GridGroup.StyleTypeEnum = Me.GetStyleTypeToApply(rowIndex, colIndex, SchemeColors.DirectionEnum.Columns)
            Me.Grid.SetCellStyle(rowIndex, colIndex, styleArray.Item(CInt(styleTypeToApply)))
          Next rowIndex
        Next colIndex
      End If

      ' Each data row is set to exactly the scheme's MinimumRowHeight, not merely to at least that
      ' height.
      ResizeAllRows(scheme)

      ' A temporary change restyles the grid without replacing CurrentScheme, so a later call
      ' without arguments restores the saved scheme.
      If Not temporaryChange Then
        Me.CurrentScheme = scheme
      End If

    End If

  End Sub

  Public Sub ResizeAllRows(ByVal scheme As GridScheme)
    ' These two tabs keep their own row heights.
    If Me.Name = "notesTab" OrElse Me.Name = "historyTab" Then
      Return
    End If

    For rowIndex As Integer = 1 To Me.Grid.Rows.Count - 1
      Me.Grid.Rows(rowIndex).HeightDisplay = scheme.MinimumRowHeight
    Next rowIndex

  End Sub

  ''' <summary>
  ''' Background precedence: the scheme's BackColor unless it is Transparent, then lowerRule's
  ''' BackColor if one is given, otherwise White.
  ''' </summary>
  Private Function GetEvenStyle(ByVal scheme As GridScheme, ByVal styleName As String, Optional ByVal link As Boolean = False, Optional ByVal strikeout As Boolean = False, Optional ByVal lowerRule As SchemeColors = Nothing) As C1.Win.C1FlexGrid.CellStyle

    Dim style As C1.Win.C1FlexGrid.CellStyle = Nothing

    style = Me.Grid.Styles.Add(styleName)

    If scheme.Colors.BackColor <> Color.Transparent Then
      style.BackColor = scheme.Colors.BackColor
    ElseIf lowerRule IsNot Nothing Then
      style.BackColor = lowerRule.BackColor
    Else
      style.BackColor = Color.White
    End If
    style.ForeColor = scheme.Colors.ForeColor

    ' This call overwrites the font with the scheme font, so the link and strikeout changes must
    ' come after it. It also uses BackColor as the border color fallback, so BackColor must be set
    ' before it.
    Me.SetCommonProperties(style, scheme)

    ' A link cell gets an underlined font and the scheme's link color, which replaces the fore
    ' color set above.
    If link Then
      style.Font = New Font(style.Font, FontStyle.Underline)
      style.ForeColor = scheme.Colors.LinkForeColor
    End If
    If strikeout Then
      style.Font = New Font(style.Font, FontStyle.Strikeout)
    End If

    Return style

  End Function

  ''' <summary>
  ''' Same as GetEvenStyle, but uses the alternate back, fore and link colors, for odd-indexed rows
  ''' or columns.
  ''' </summary>
  Private Function GetUnevenStyle(ByVal scheme As GridScheme, ByVal styleName As String, Optional ByVal link As Boolean = False, Optional ByVal strikeout As Boolean = False, Optional ByVal lowerRule As SchemeColors = Nothing) As C1.Win.C1FlexGrid.CellStyle

    Dim style As C1.Win.C1FlexGrid.CellStyle = Nothing

    style = Me.Grid.Styles.Add(styleName)
    If scheme.Colors.AlternateBackColor <> Color.Transparent Then
      style.BackColor = scheme.Colors.AlternateBackColor
    ElseIf lowerRule IsNot Nothing Then
      style.BackColor = lowerRule.AlternateBackColor
    Else
      style.BackColor = Color.White
    End If
    style.ForeColor = scheme.Colors.AlternateForeColor

    Me.SetCommonProperties(style, scheme)

    If link Then
      style.Font = New Font(style.Font, FontStyle.Underline)
      style.ForeColor = scheme.Colors.AlternateLinkForeColor
    End If
    If strikeout Then
      style.Font = New Font(style.Font, FontStyle.Strikeout)
    End If

    Return style

  End Function

  Private Sub SetCommonProperties(ByVal style As C1.Win.C1FlexGrid.CellStyle, ByVal scheme As GridScheme)

    style.Font = scheme.Font(Me.Grid)
    style.Border.Direction = scheme.BorderDirection
    style.Border.Style = scheme.BorderStyle
    ' A Transparent border color means the border takes the cell's own background color.
    If scheme.BorderColor <> Color.Transparent Then
      style.Border.Color = scheme.BorderColor
    Else
      style.Border.Color = style.BackColor
    End If

  End Sub

  ''' <summary>
  ''' Builds the StyleTypeEnum value by adding up the flags. Example: row 3 in Rows direction, a
  ''' cleared activity, in the link column gives 2 + 1 + 4 = 7, the uneven link strikeout style. The
  ''' same cell in row 2 gives 3, evenLinkStrikeout.
  ''' </summary>
  Private Function GetStyleTypeToApply(row As Integer, col As Integer, direction As SchemeColors.DirectionEnum) As GridGroup.StyleTypeEnum

    Dim styleType As GridGroup.StyleTypeEnum = GridGroup.StyleTypeEnum.even

    Dim level As Integer = 0

    If Me.IsActivityList Then
      If Me.Grid.DataSource IsNot Nothing Then
        ' Grid row 1 maps to data item 0, matching the loops that skip the header row.
        Dim acti As Act.Framework.Activities.Activity = CType(Me.Grid.DataSource(row - 1), Act.Framework.Activities.Activity)
        If acti.IsCleared Then
          level = 2
        End If
      End If
    End If

    If CBool(Me.IsCellLink(row, col)) Then
      level += 1
    End If

    If direction = SchemeColors.DirectionEnum.Rows Then
      ' The first data row, row 1, is odd, so it gets the alternate colors.
      If row Mod 2 = 1 Then
        level += 4
      End If
    Else
      If col Mod 2 = 1 Then
        level += 4
      End If
    End If

    styleType += level

    Return styleType

  End Function

  ''' <summary>
  ''' True only for the task view and the three activities tabs. These are the grids whose data
  ''' items are read as activities.
  ''' </summary>
  Private Function IsActivityList() As Boolean
    Return Me.Name = SchemeManager.ListviewsEnum.TaskView.ToString OrElse Me.Name = SchemeManager.ContactTabsEnum.activitiesTab.ToString OrElse Me.Name = SchemeManager.CompanyGroupTabsEnum.activitiesTab.ToString OrElse Me.Name = SchemeManager.OppTabsEnum.activitiesTab.ToString

  End Function

  ''' <summary>
  ''' No return type is declared, so the function returns Object and the caller converts the result
  ''' with CBool.
  ''' </summary>
  Private Function IsCellLink(ByVal row As Integer, ByVal col As Integer)


    Dim isLink As Boolean = False
    If Me.LinkColumnName <> String.Empty Then
      If Me.Grid.cols(col).Name = Me.LinkColumnName Then
        ' In the contact list, the company column is a link only when the contact has a non-empty
        ' company ID. In every other grid, any cell in the link column counts as a link.
        If Me.Name = SchemeManager.ListviewsEnum.ContactListView.ToString Then
          Dim cont As Act.Framework.Contacts.Contact = Me.Grid.DataSource(row - 1)
          If cont.CompanyID <> Guid.Empty Then
            isLink = True
          End If
        Else
          isLink = True
        End If
      End If
    End If

    Return isLink

  End Function


  ''' <summary>
  ''' Nothing removes the status bar panels and leaves the base styles as they are. Otherwise each
  ''' rule is checked against its column in every data row.
  ''' </summary>
  Private Sub ApplyRuleSet(ByVal rules As Object)

    If rules Is Nothing Then
      Plugin.StatusBarExtended.RemoveExpoPanels()

    Else
      Debug.Print(String.Format("Applying rule ""{0}"" to group ""{1}""", rules.Name, Me.Name))
      Dim activeRuleSet As RuleSet = Nothing

      ' A single Rule is wrapped in an unnamed RuleSet of the rule's table type, so both inputs
      ' use the same loop.
      If TypeOf (rules) Is Rule Then
        activeRuleSet = New RuleSet("", CType(rules, Rule).TableType)
        activeRuleSet.AddRule(CType(rules, Rule))
      Else
        activeRuleSet = CType(rules, RuleSet)
      End If
      Dim panelList As New List(Of StatusBarPanelDefinition)
      ' Rules run from the last index to the first. Where two rules match the same cell, the
      ' lower-indexed rule is applied later and wins. Panels are listed in this reversed order.
      For rulePathIndex As Integer = activeRuleSet.Rules.Count - 1 To 0 Step -1

        Dim panelDefinition As New StatusBarPanelDefinition(Me, activeRuleSet.RuleNames(rulePathIndex))
        Dim ruleStyle As C1.Win.C1FlexGrid.CellStyle = CType(RuleManager.GetRuleStyle(Me, activeRuleSet.Rules.Item(rulePathIndex)), C1.Win.C1FlexGrid.CellStyle)

        'get start col
        Dim colIndex As Integer = -1
        ' Finds the rule's column by case-insensitive name. If the column is not in the grid, the
        ' rule is skipped and gets no status panel.
        For gridColIndex As Integer = 0 To Me.Grid.Cols.Count - 1
          If Me.Grid.Cols(gridColIndex).Name.ToLower = activeRuleSet.Rules.Item(rulePathIndex).FieldDescriptorName.ToLower Then
            colIndex = gridColIndex
            Exit For
          End If
        Next
        If colIndex = -1 Then
          Continue For
        End If
        Dim colType As RuleManager.DataTypeEnum = RuleManager.GetColumnType(CType(Me.Grid, C1.Win.C1FlexGrid.C1FlexGrid).Cols(colIndex))

        If Me.Grid.rows.count > 1 Then
          For rowIndex As Integer = 1 To Me.Grid.Rows.Count - 1

            Dim value As Object = CType(Me.Grid, C1.Win.C1FlexGrid.C1FlexGrid)(rowIndex, colIndex)
            Dim meetsCriteria As Boolean = False
            If value IsNot Nothing Then
              ' Text operators compare in lowercase on the value converted to a string for the
              ' column type.
              Select Case activeRuleSet.Rules.Item(rulePathIndex).FieldOperator

                Case Lookups.OperatorEnum.contains

                  Dim valueString As String = RuleManager.ConvertValueToString(value, colType)
                  If valueString.ToLower.Contains(activeRuleSet.Rules.Item(rulePathIndex).CriteriaValue.ToLower) Then
                    meetsCriteria = True
                  End If

                Case Lookups.OperatorEnum.doesNotContains

                  Dim valueString As String = RuleManager.ConvertValueToString(value, colType)
                  If Not valueString.ToLower.Contains(activeRuleSet.Rules.Item(rulePathIndex).CriteriaValue.ToLower) Then
                    meetsCriteria = True
                  End If

                Case Lookups.OperatorEnum.endsWith

                  Dim valueString As String = RuleManager.ConvertValueToString(value, colType)
                  If valueString.ToLower.EndsWith(activeRuleSet.Rules.Item(rulePathIndex).CriteriaValue.ToLower) Then
                    meetsCriteria = True
                  End If

                Case Lookups.OperatorEnum.startsWith

                  Dim valueString As String = RuleManager.ConvertValueToString(value, colType)
                  If valueString.ToLower.StartsWith(activeRuleSet.Rules.Item(rulePathIndex).CriteriaValue.ToLower) Then
                    meetsCriteria = True
                  End If

                ' Matches any value whose string form is not empty.
                Case Lookups.OperatorEnum.srHasPattern

                  Dim valueString As String = RuleManager.ConvertValueToString(value, colType)
                  If valueString <> String.Empty Then
                    meetsCriteria = True
                  End If

                Case Lookups.OperatorEnum.equalsTo, Lookups.OperatorEnum.greaterThan, Lookups.OperatorEnum.greaterThanOrEqualTo, Lookups.OperatorEnum.lessThan, Lookups.OperatorEnum.lessThanOrEqualTo, Lookups.OperatorEnum.notEqualsTo

                  ' Equality and ordering comparisons are delegated to RuleManager, using the
                  ' criteria converted to the column's type.
                  If RuleManager.compareValue(value, activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType), colType, activeRuleSet.Rules.Item(rulePathIndex).FieldOperator) Then
                    meetsCriteria = True
                  End If

                  'dates ops come here
                Case Lookups.OperatorEnum.inLastXDays

                  If IsDate(value) Then
                    Dim dayDiff As Integer = CInt(DateDiff(DateInterval.Day, CDate(value).Date, Now.Date))

                    ' dayDiff counts days from the value up to today, so a date up to X days ago
                    ' matches. Example with X = 7: seven days ago gives 7 < 8, a match; eight days
                    ' ago gives 8, no match; future dates are negative and never match.
                    If dayDiff >= 0 AndAlso dayDiff < CDbl(activeRuleSet.Rules.Item(rulePathIndex).CriteriaValue) + 1 Then
                      meetsCriteria = True
                    End If
                  End If
                Case Lookups.OperatorEnum.inNextXDays

                  If IsDate(value) Then
                    ' Mirrors inLastXDays: today up to X days ahead matches, and past dates do
                    ' not.
                    Dim dayDiff As Integer = CInt(DateDiff(DateInterval.Day, Now.Date, CDate(value).Date))

                    If dayDiff >= 0 AndAlso dayDiff < activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType) + 1 Then
                      meetsCriteria = True
                    End If
                  End If

                Case Lookups.OperatorEnum.dayIs

                  If IsDate(value) Then
                    If DateAndTime.Day(CDate(value)) = activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType) Then
                      meetsCriteria = True
                    End If
                  End If

                Case Lookups.OperatorEnum.monthIs

                  If IsDate(value) Then
                    If Month(CDate(value)) = activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType) Then
                      meetsCriteria = True
                    End If
                  End If

                Case Lookups.OperatorEnum.yearIs

                  If IsDate(value) Then
                    If Year(CDate(value)) = activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType) Then
                      meetsCriteria = True
                    End If
                  End If

                ' Inclusive lower bound, which is also the check used for between.
                Case Lookups.OperatorEnum.onOrAfterDate, Lookups.OperatorEnum.between

                  If IsDate(value) Then
                    If value >= CDate(activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType)) Then
                      meetsCriteria = True
                    End If
                  End If
                ' Inclusive upper bound, which is also the check used for andLessThan.
                Case Lookups.OperatorEnum.onOrBeforeDate, Lookups.OperatorEnum.andLessThan

                  If IsDate(value) Then
                    If value <= CDate(activeRuleSet.Rules.Item(rulePathIndex).CriteriaRealValue(colType)) Then
                      meetsCriteria = True
                    End If
                  End If

                ' These three operators leave meetsCriteria False, so they never style a cell.
                Case Lookups.OperatorEnum.andGreaterThan

                Case Lookups.OperatorEnum.alphaBetween

                Case Lookups.OperatorEnum.alphaNotBetween

              End Select

            Else
              ' A missing cell value matches only doesNotContains and srHasNoPattern.
              Select Case activeRuleSet.Rules.Item(rulePathIndex).FieldOperator

                Case Lookups.OperatorEnum.doesNotContains, Lookups.OperatorEnum.srHasNoPattern
                  meetsCriteria = True

              End Select
            End If

            'now we have the colIndex and rowIndex
            If meetsCriteria Then
              panelDefinition.RowIndexes.Add(rowIndex)


              ' A row-scoped rule styles every column of the matching row. Otherwise only the
              ' tested cell is styled.
              If activeRuleSet.Rules.Item(rulePathIndex).Scope = Rule.ScopeEnum.Row Then
                'if rule applied to whole row, then the col index is absolute.
                For colIndexInt As Integer = 0 To Me.Grid.Cols.Count - 1
                  Me.Grid.SetCellStyle(rowIndex, colIndexInt, ruleStyle)
                Next
              Else
                Me.Grid.SetCellStyle(rowIndex, colIndex, ruleStyle)
              End If

            End If

          Next

        End If

        ' The panel takes the rule's colors and lists the matching rows, even when no row matched.
        panelDefinition.BackColor = activeRuleSet.Rules.Item(rulePathIndex).BackColor
        panelDefinition.ForeColor = activeRuleSet.Rules.Item(rulePathIndex).ForeColor
        panelList.Add(panelDefinition)

      Next

      ' All panels for this rule set are sent together after every rule has been checked.
      Plugin.SetStatusBar(panelList)

    End If

  End Sub

#End Region


End Class
