' Keeps the coloring rules and rule sets, grouped by table type and keyed by name, and writes them
' to an XML file. XmlSerializer reads and writes the public Rules and RuleSets lists. On first
' access, RuleDictionary and RuleSetDictionary build per-type dictionaries from those lists, and
' from then on the add and delete methods change the dictionaries. Each of the four add and delete
' methods ends by calling Save, which copies the dictionaries back into the lists and then
' serializes the whole object. When a replacing rule's name differs from the stored one only by
' case, the rule sets that used the old name are rewritten to use the new rule.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<Serializable()>
Public Class DatabaseRules


    ''' <summary>
    ''' This cache is built lazily by RuleDictionary. XmlSerializer only handles public members, so
    ''' it never reaches the file.
    ''' </summary>
    Private _ruleDictionary As Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, Rule))
    Private _ruleSetDictionary As Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, RuleSet))
    Public Function RuleDictionary() As Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, Rule))
        If _ruleDictionary Is Nothing Then
            _ruleDictionary = New Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, Rule))()
            ' One bucket is created for every table type first, so indexing by rule.TableType
            ' never misses, even for types that have no rules.
            For Each tableType As ColoringRule.TableTypeEnum In [Enum].GetValues(GetType(ColoringRule.TableTypeEnum))
                Dim dic As New Dictionary(Of String, Rule)()
                _ruleDictionary.Add(tableType, dic)
            Next
            For Each rule As Rule in Rules
                ' The default key comparison is case-sensitive, so two rules in Rules with exactly
                ' the same name and table type make Add throw ArgumentException.
                _ruleDictionary(rule.TableType).Add(rule.Name, rule)
            Next
        End If
        Return _ruleDictionary
    End Function


    Public Function RuleSetDictionary() As Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, RuleSet))
        If _ruleSetDictionary Is Nothing Then
            _ruleSetDictionary = New Dictionary(Of ColoringRule.TableTypeEnum, Dictionary(Of String, RuleSet))()
            For Each tableType As ColoringRule.TableTypeEnum In [Enum].GetValues(GetType(ColoringRule.TableTypeEnum))
                Dim dic As New Dictionary(Of String, RuleSet)()
                _ruleSetDictionary.Add(tableType, dic)
            Next
            For Each ruleSet As RuleSet   In RuleSets
                _ruleSetDictionary(ruleSet.TableType).Add(ruleSet.Name, ruleSet)
            Next
        End If

        Return _ruleSetDictionary
    End Function

    Public Property Rules As List(Of Rule)
    Public Property RuleSets As List(Of RuleSet)

    Public Sub New()
        Rules = New List(Of Rule)()
        RuleSets = New List(Of RuleSet)()
    End Sub

    'Saves options to XML
    Public Function Save() As Boolean
        ' The serialized list is refilled from the dictionary so that rules added or removed
        ' through the dictionary are what gets written.
        Rules.Clear()
        For Each keyValuePairTableType As KeyValuePair(Of ColoringRule.TableTypeEnum, Dictionary(Of String, Rule)) In RuleDictionary()
            For Each keyValuePairRule As KeyValuePair(Of String, Rule) In keyValuePairTableType.Value
                Rules.Add(keyValuePairRule.Value)
            Next
        Next
        RuleSets.Clear()
        For Each keyValuePairTableType As KeyValuePair(Of ColoringRule.TableTypeEnum, Dictionary(Of String, RuleSet)) In RuleSetDictionary()
            For Each keyValuePairRuleSet As KeyValuePair(Of String, RuleSet) In keyValuePairTableType.Value
                RuleSets.Add(keyValuePairRuleSet.Value)
            Next
        Next


        ' The serializer writes the whole object, so only public read/write members such as Rules
        ' and RuleSets end up in the file.
        Dim Serializer As New XmlSerializer(GetType(DatabaseRules))
        Dim writer As StreamWriter = Nothing
        Try
            Try
                writer = New StreamWriter(RuleManager.GetDatabaseRuleFilename())
            Catch ex As Exception
                MessageBox.Show($"Unable to open data file:{vbCrLf}{ex.Message}{vbCrLf}{vbCrLf}Please verify that this path exists and is accessible to the current user or modify the location of the data folder under Options>Preferences.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' If the file cannot be opened, for example because its folder is missing, the
                ' method returns False without writing anything.
                Return False
            End Try

            Try
                Serializer.Serialize(writer, Me)
                ' Assigning to the function name sets the result. If Serialize throws, the result
                ' stays False and a warning is shown instead.
                Save = True
            Catch ex As Exception
                MessageBox.Show($"Unable to save the settings.{vbCrLf}{ex.Message}{vbCrLf}The settings file might be open in another application.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            Try
                writer.Flush()
                writer.Close()
            Catch
            End Try
        Catch ex As Exception
        Finally
            Try
                writer.Close()
            Catch
            End Try
        End Try

        Return Save
    End Function

    Public Function AddRule(ByVal rule As Rule) As Boolean
        If Not RuleExists(rule.Name, rule.TableType) Then
            RuleDictionary()(rule.TableType).Add(rule.Name, rule)
        Else
            ' The keys are copied into a list first, because removing entries while enumerating
            ' the dictionary itself would throw.
            Dim existingNames As New List(Of String)(RuleDictionary()(rule.TableType).Keys)
            For Each existingName As String In existingNames
                ' Names are compared ignoring case, as in RuleExists. For a stored key "Errors"
                ' and a new rule named "errors", the rule sets are repointed, "Errors" is removed
                ' and the rule is stored as "errors".
                If existingName.ToLower() = rule.Name.ToLower() Then
                    ' Rule sets name the replaced rule by its old key; they are pointed at the new one.
                    If existingName <> rule.Name Then UpdateRuleSetsAfterRuleRenaming(rule, existingName)
                    RuleDictionary()(rule.TableType).Remove(existingName)
                End If
            Next
            RuleDictionary()(rule.TableType)(rule.Name) = rule
        End If
        Return Save()
    End Function

    ''' <summary>
    ''' Names are compared case-insensitively, so "Alpha" and "ALPHA" count as the same rule within
    ''' one table type.
    ''' </summary>
    Public Function RuleExists(ruleName as String, tableType As ColoringRule.TableTypeEnum)
        For Each keyValuePairRule As KeyValuePair(Of String, Rule) In RuleDictionary()(tableType)
            If keyValuePairRule.Key.ToLower() = ruleName.ToLower() Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function DeleteRule(ByVal rule As Rule) As Boolean
        ' The delete uses the dictionary's exact-match lookup, so the stored key's case must
        ' match. Save still runs when the name is absent.
        If RuleDictionary()(rule.TableType).ContainsKey(rule.Name) Then
            RuleDictionary()(rule.TableType).Remove(rule.Name)
        End If
        Return Save()
    End Function

    Public Function AddRuleSet(ByVal ruleSet As RuleSet) As Boolean
        If Not RuleSetExists(ruleSet.Name, ruleSet.TableType) Then
            RuleSetDictionary()(ruleSet.TableType).Add(ruleSet.Name, ruleSet)
        Else
            RuleSetDictionary()(ruleSet.TableType)(ruleSet.Name) = ruleSet
        End If
        Return Save()
    End Function

    Public Function RuleSetExists(ruleSetName as String, tableType As ColoringRule.TableTypeEnum)
        For Each keyValuePairRuleSet As KeyValuePair(Of String, RuleSet) In RuleSetDictionary()(tableType)
            If keyValuePairRuleSet.Key.ToLower() = ruleSetName.ToLower() Then
                Return True
            End If
        Next
        Return False
    End Function


    Public Function DeleteRuleSet(ByVal ruleSet As RuleSet) As Boolean
        If RuleSetDictionary()(ruleSet.TableType).ContainsKey(ruleSet.Name) Then
            RuleSetDictionary()(ruleSet.TableType).Remove(ruleSet.Name)
        End If
        Return Save()
    End Function

    'update databaseRules.Rulesets
    Public Sub UpdateRuleSetsAfterRuleRenaming(ByVal renamedRule As Rule, ByVal oldRuleName As String)
        ' Changed sets are collected here and saved only after the loop, so the dictionary is not
        ' modified while it is being enumerated.
        Dim newRuleSets As New List(Of RuleSet)()

        'loop each ruleset for the table of the renamed rule
        For Each keyValuePairRuleSet As KeyValuePair(Of String, RuleSet) In Plugin.databaseRules.RuleSetDictionary()(renamedRule.TableType)
            ' This flag records whether the set referred to the old name. Sets that did not are
            ' left untouched.
            Dim foundRuleChanged As Boolean = False

            'create a new ruleSet
            Dim newRuleSet As New RuleSet(keyValuePairRuleSet.Value.Name, keyValuePairRuleSet.Value.TableType)

            'add rules to new ruleSet
            For i As Integer = 0 To keyValuePairRuleSet.Value.Rules().Count - 1
                ' The set is rebuilt in the same order with the same name and table type. Each
                ' position whose rule name matches oldRuleName, ignoring case, gets renamedRule
                ' instead.
                If keyValuePairRuleSet.Value.RuleNames(i).ToLower() <> oldRuleName.ToLower() Then
                    newRuleSet.AddRule(keyValuePairRuleSet.Value.Rules()(i))
                Else
                    newRuleSet.AddRule(renamedRule)
                    foundRuleChanged = True
                End If
            Next

            'if a rule was changed add this ruleset
            If foundRuleChanged Then
                newRuleSets.Add(newRuleSet)
            End If
        Next


        'save new rulesets
        For i As Integer = 0 To newRuleSets.Count - 1
            ' AddRuleSet replaces the stored set of the same name and calls Save, so every changed
            ' set causes its own write of the file.
            AddRuleSet(newRuleSets(i))
        Next
    End Sub

End Class
