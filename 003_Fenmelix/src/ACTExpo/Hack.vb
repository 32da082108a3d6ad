' Shared helpers that read and write non-public instance members through reflection, and use them
' to reach inside the ACT! application's current view and record list. The low-level getters and
' setters return Nothing or False instead of throwing when a name is not found. The view-level
' functions chain those calls and check each step for Nothing. Depending on the current view's
' entity type, they read different private members to produce a CurrencyManager, the list grid, a
' database connection string or the lookup SQL.
Imports Act.UI
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Act.Shared
Imports Act.Shared.Windows.Forms
Imports Act.Framework.Groups
Imports Act.Framework.ComponentModel
Imports System.Text.RegularExpressions
Imports Act.Framework.MutableEntities
Imports Fenmelix.ACTExpo.DirectAccess
Imports System.Data.SqlClient
Imports Act.Framework.Contacts
Imports Act.Framework
Imports Act.Framework.Persistence
Imports Act.Shared.Collections
Imports Act.Framework.Opportunities

Namespace ACTExpo
Public Class Hack
    ' /// <summary>
    ' /// Get the value of an object's property using Reflection 
    ' /// </summary>
    ' /// <param name="o">The object containing the property to access.</param>
    ' /// <param name="PropertyName">The name of the property to access</param>
    ' /// <returns>The value of the property.</returns>
    ' /// 
    ' /// <example><code>
    ' /// Dim value As String = TryCast(GetPropertyValue(myObject, "ValueProperty"), String)
    ' /// </code></example>
    Public Shared Function GetPropertyValue(ByVal o As Object, ByVal PropertyName As String) As Object
        ' The flags include NonPublic but not Public, so a public property is not found and
        ' Nothing is returned. A property whose value is Nothing gives the same result as a
        ' missing one.
        Dim pi As PropertyInfo = o.GetType().GetProperty(PropertyName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetProperty)
        If Not pi Is Nothing Then
            Return pi.GetValue(o, Nothing)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only non-public instance fields are searched. Private fields declared in a base class are
    ''' not visible through the derived type, so those also give False.
    ''' </summary>
    Public Shared Function SetFieldValue(ByVal o As Object, ByVal propName As String, ByVal value As Object) As Boolean
        Dim pi As FieldInfo = o.GetType().GetField(propName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField)
        If Not pi Is Nothing Then
            pi.SetValue(o, value)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A property found without a setter makes SetValue throw rather than return False.
    ''' </summary>
    Public Shared Function SetPropertyValue(ByVal o As Object, ByVal PropertyName As String, ByVal value As Object) As Boolean
        Dim pi As PropertyInfo = o.GetType().GetProperty(PropertyName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetProperty)
        If Not pi Is Nothing Then
            pi.SetValue(o, value, Nothing)
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function GetFieldValue(ByVal o As Object, ByVal fieldName As String) As Object
        Dim pi As FieldInfo = o.GetType().GetField(fieldName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField)
        If Not pi Is Nothing Then
            Return pi.GetValue(o)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' GetMethod throws AmbiguousMatchException when several non-public overloads share the name.
    ''' The result is typed Object, so callers must cast it to MethodInfo.
    ''' </summary>
    Public Shared Function GetMethodInfo(ByVal o As Object, ByVal methodName As String) As Object
        Dim pi As MethodInfo = o.GetType().GetMethod(methodName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetField)
        If Not pi Is Nothing Then
            Return pi
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetEventInfo(ByVal o As Object, ByVal eventName As String) As Object
        Dim pi As EventInfo = o.GetType().GetEvent(eventName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetField)
        If Not pi Is Nothing Then
            Return pi
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' These listing helpers return only non-public instance members, matching the lookups above.
    ''' </summary>
    Public Shared Function GetProperties(ByVal o As Object) As PropertyInfo()
        Return o.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetProperty)
    End Function

    Public Shared Function GetFields(ByVal o As Object) As FieldInfo()
        Return o.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField)
    End Function

    Public Shared Function GetEvents(ByVal o As Object) As EventInfo()
        Return o.GetType().GetEvents(BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Public Shared Function GetMethods(ByVal o As Object) As MethodInfo()
        Return o.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Public Shared Function GetMembers(ByVal o As Object) As MemberInfo()
        Return o.GetType().FindMembers(MemberTypes.All, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Called without flags, this returns only public instance constructors, unlike the other
    ''' listings.
    ''' </summary>
    Public Shared Function GetConstructors(ByVal o As Object) As ConstructorInfo()
        Return o.GetType().GetConstructors()
    End Function

    ''' <summary>
    ''' Contact and Opportunity views expose a non-public CurrencyManager property. Company and
    ''' Group views instead keep a list component in the field clc or glc, whose manager is looked
    ''' up afterwards. Any other view type throws. A missing member leaves the result Nothing.
    ''' </summary>
    Public Shared Function GetCurrentViewCurrencyManager() As CurrencyManager
        Dim tt As ACTFunctions.TableType = ACTFunctions.GetMainEntityTypeFromView(Act.UI.ActApplication.Instance)

        Dim cm As CurrencyManager = Nothing
        Dim mlc As MutableEntityListComponent = Nothing
        Dim bc As Object = Nothing

        Select Case tt
            Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Opportunity
                cm = CType(Hack.GetPropertyValue(Act.UI.ActApplication.Instance.CurrentView, "CurrencyManager"), CurrencyManager)
            Case ACTFunctions.TableType.Company
                mlc = CType(Hack.GetFieldValue(Act.UI.ActApplication.Instance.CurrentView, "clc"), MutableEntityListComponent)
            Case ACTFunctions.TableType.Group
                mlc = CType(Hack.GetFieldValue(Act.UI.ActApplication.Instance.CurrentView, "glc"), MutableEntityListComponent)
            Case Else
                Throw New Exception("ACTExpo Error: Invalid ACT! View for Current Manager Retrieval")
        End Select

        If (cm Is Nothing) Then
            If (mlc IsNot Nothing) Then
                ' BindingContext is reached by late binding, since CurrentView is not typed as a
                ' Control here.
                bc = CObj(Act.UI.ActApplication.Instance.CurrentView).BindingContext
                If (bc IsNot Nothing) Then
                    ' Indexing the view's BindingContext by the entity list yields the manager
                    ' tied to that data source within the view, so its Position follows the view's
                    ' list.
                    cm = CType(bc(mlc.MutableEntityList), CurrencyManager)
                End If
            End If
        End If

        Return cm
    End Function

    ''' <summary>
    ''' Follows record list, its private dataSource field, DataKeysCommand, then that command's
    ''' ConnectionString. The function throws only when there is no record list; a missing later
    ''' step returns Nothing.
    ''' </summary>
    Public Shared Function GetConnectionString() As String
        Dim connStr As String = Nothing
        Dim recList As Object = ACTFunctions.GetCurrentRecordList(Act.UI.ActApplication.Instance)
        Dim dataSource As Object
        Dim lookup As Object
        Dim lookupParams As Object

        If (recList IsNot Nothing) Then
            dataSource = GetFieldValue(recList, "dataSource")
            If (dataSource IsNot Nothing) Then
                lookup = GetPropertyValue(dataSource, "DataKeysCommand")
                If (lookup IsNot Nothing) Then
                    lookupParams = GetPropertyValue(lookup, "ConnectionString")
                    If (lookupParams IsNot Nothing) Then
                        connStr = CType(lookupParams.Value, String)

                        If (connStr <> String.Empty) Then
                            ' Provider parts are dropped, compared case-insensitively, because
                            ' SqlClient connection strings reject that keyword. For example,
                            ' "Provider=SQLOLEDB;Data Source=S;Initial Catalog=D" becomes "Data
                            ' Source=S;Initial Catalog=D".
                            Dim connStrArray As String() = connStr.Split(CChar(";"))
                            Dim list As List(Of String) = New List(Of String)
                            For Each prmstr As String In connStrArray
                                If (prmstr.ToLower.StartsWith("provider") = False) Then
                                    list.Add(prmstr)
                                End If
                            Next
                            connStr = Join(list.ToArray, ";")
                        End If

                    End If
                End If
            End If
        Else
            Throw New Exception("ACTExpo Error: Can't retrieve Current Record List!")
        End If

        Return connStr
    End Function

    ''' <summary>
    ''' Prefers the data source's private querySQL field. Otherwise, for data source types whose
    ''' name contains ManagerDB but not Unsecured, it uses the text of DataKeysCommand. Unlike
    ''' GetConnectionString, a missing record list returns Nothing instead of throwing.
    ''' </summary>
    Public Shared Function GetCurrentDynamicLookupSQLQuery() As String
        Dim sql As String = Nothing
        Dim recList As Object = ACTFunctions.GetCurrentRecordList(Act.UI.ActApplication.Instance)
        Dim dataSource As Object
        Dim lookupSql As Object
        Dim lookup As Object

        If (recList IsNot Nothing) Then
            dataSource = GetFieldValue(recList, "dataSource")
            If (dataSource IsNot Nothing) Then
                lookupSql = GetFieldValue(dataSource, "querySQL")
                If (lookupSql IsNot Nothing) Then
                    sql = CType(lookupSql, String)
                Else
                    If (dataSource.GetType().ToString().Contains("ManagerDB")) Then
                        If (dataSource.GetType().ToString().Contains("Unsecured") = False) Then
                            lookup = GetPropertyValue(dataSource, "DataKeysCommand")
                            If (lookup IsNot Nothing) Then
                                ' lookup is typed Object, so Text is resolved at run time.
                                sql = CType(lookup.Text, String)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return sql
    End Function

    Public Shared Function GetCurrentViewGrid() As ActFlexGrid
        Dim grid As ActFlexGrid = Nothing
        ' Most list views keep their grid in a private field named grid; a missing field yields
        ' Nothing and triggers the search below.
        grid = CType(GetFieldValue(Act.UI.ActApplication.Instance.CurrentView, "grid"), ActFlexGrid)

        If (grid Is Nothing) Then
            Dim vt As ACTFunctions.ViewType = ACTFunctions.GetViewType(Act.UI.ActApplication.Instance.CurrentView)

            If (vt = ACTFunctions.ViewType.OpportunityList) Then
                ' Only the view's direct child controls are scanned, and the first ActFlexGrid
                ' wins. A grid nested inside another container is not found, and the function then
                ' returns Nothing.
                For Each ctrl As Control In CType(CObj(Act.UI.ActApplication.Instance.CurrentView), Control).Controls
                    If (TypeOf (ctrl) Is ActFlexGrid) Then
                        grid = CType(ctrl, ActFlexGrid)
                        Exit For
                    End If
                Next
            End If
        End If

        Return grid
    End Function

End Class
End Namespace
