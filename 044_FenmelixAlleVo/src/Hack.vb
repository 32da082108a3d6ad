Imports Act.UI
Imports System.Windows.Forms
Imports Act.Shared.Windows.Forms
Imports Act.Framework.ComponentModel

''' <summary>
''' Reflection helpers for reading and writing non-public instance members of Act! objects. Lookups
''' pass NonPublic without Public, so public members are never found, and private members declared
''' on a base type are not found either.
''' </summary>
Public Class Hack
    ''' <summary>
    ''' Helper Method to retrieve Private Properties regardless of Private accessors.
    ''' </summary>
    ''' <param name="o"></param>
    ''' <param name="PropertyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertyValue(o As Object, PropertyName As String) As Object
        Dim pi As Reflection.PropertyInfo

        ' Only non-public instance properties match; a public property of this name gives Nothing.
        ' A Nothing o throws before the lookup.
        pi = o.GetType.GetProperty(PropertyName, Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If pi IsNot Nothing Then
            ' Passing Nothing as the index arguments works only for properties that take no
            ' parameters.
            Return pi.GetValue(o, Nothing)
        Else
            ' Nothing here cannot be told apart from a property that exists and holds Nothing.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Helper Method to set Private Fields regardless of Private accessors.
    ''' </summary>
    ''' <param name="o">The Object which has to be modified</param>
    ''' <param name="propName">The name of the field</param>
    ''' <param name="value">The new field value</param>
    ''' <returns>True - Operation completed, False - Field Not Found</returns>
    ''' <remarks></remarks>
    Public Shared Function SetFieldValue(o As Object, propName As String, value As Object) As Boolean
        Dim fi As Reflection.FieldInfo

        fi = o.GetType.GetField(propName, Reflection.BindingFlags.GetField Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then
            ' The value must be assignable to the field's type or SetValue throws; False means
            ' only that no such field was found.
            fi.SetValue(o, value)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Helper Method to set Private Properties regardless of Private accessors.
    ''' </summary>
    ''' <param name="o">The Object which has to be modified</param>
    ''' <param name="PropertyName">The name of the Property</param>
    ''' <param name="value">The new Property value</param>
    ''' <returns>True - Operation completed, False - Property Not Found</returns>
    ''' <remarks></remarks>
    Public Shared Function SetPropertyValue(o As Object, PropertyName As String, value As Object) As Boolean
        Dim pi As Reflection.PropertyInfo

        pi = o.GetType.GetProperty(PropertyName, Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If pi IsNot Nothing Then
            ' A property without a setter throws here instead of returning False.
            pi.SetValue(o, value, Nothing)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Helper Method to retrieve Private Field Value regardless of Private accessors.
    ''' </summary>
    ''' <param name="o">The Object which will read the Private Field value</param>
    ''' <param name="fieldName">The name of the private Field</param>
    ''' <returns>The private field value read or a Nothing if not found.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldValue(o As Object, fieldName As String) As Object
        Dim fi As Reflection.FieldInfo

        fi = o.GetType.GetField(fieldName, Reflection.BindingFlags.GetField Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then
            Return fi.GetValue(o)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Helper Method to inspect Object for a Methods information
    ''' </summary>
    ''' <param name="o">The Object which will be examined</param>
    ''' <param name="methodName">The name of Method</param>
    ''' <returns>The Methods Information or Nothing if not found.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMethodInfo(o As Object, methodName As String) As Object
        Dim mi As Reflection.MethodInfo
        ' GetMethod by name alone throws AmbiguousMatchException when the type has overloads of
        ' this name. The result is typed Object, so callers must cast it to MethodInfo.
        mi = o.GetType.GetMethod(methodName, Reflection.BindingFlags.GetField Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If mi IsNot Nothing Then
            Return mi
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Helper Method to inspect Object for a Events information
    ''' </summary>
    ''' <param name="o">The Object which will be examined</param>
    ''' <param name="eventName">The name of Event</param>
    ''' <returns>The Methods Information or Nothing if not found.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEventInfo(o As Object, eventName As String) As Object
        Dim ei As Reflection.EventInfo
        ei = o.GetType.GetEvent(eventName, Reflection.BindingFlags.GetField Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If ei IsNot Nothing Then
            Return ei
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Helper Method to retrieve ALL Properties of the given Object regardless of the type of accessors.
    ''' </summary>
    ''' <param name="o">The Object to inspect</param>
    ''' <returns>An Array of the Properties detected.</returns>
    ''' <remarks>Tip: If an Property Desired is not returned here use Reflector Application to see what accessible Methods can provide</remarks>
    Public Shared Function GetProperties(o As Object) As Reflection.PropertyInfo()
        ' Public properties are left out of this array.
        Return o.GetType.GetProperties(Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Helper Method to retrieve ALL Fields of the given Object regardless of the type of accessors.
    ''' </summary>
    ''' <param name="o">The Object to inspect</param>
    ''' <returns>An Array of the Fields detected.</returns>
    ''' <remarks>Tip: If an Property Desired is not returned here use Reflector Application to see what accessible Methods can provide</remarks>
    Public Shared Function GetFields(o As Object) As Reflection.FieldInfo()
        Return o.GetType.GetFields(Reflection.BindingFlags.GetField Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Helper Method to retrieve ALL Events of the given Object regardless of the type of accessors.
    ''' </summary>
    ''' <param name="o">The Object to inspect</param>
    ''' <returns>An Array of the Events detected.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEvents(o As Object) As Reflection.EventInfo()
        ' Only non-public events are returned; public ones are excluded.
        Return o.GetType.GetEvents(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Helper Method to retrieve ALL Methods of the given Object regardless of the type of accessors.
    ''' </summary>
    ''' <param name="o">The Object to inspect</param>
    ''' <returns>An Array of the Methods detected.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMethods(o As Object) As Reflection.MethodInfo()
        ' Only non-public methods are returned; public ones are excluded.
        Return o.GetType.GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Helper method to access the current ACT view's CurrencyManager object regardless of access level.
    ''' </summary>
    ''' <returns>The ACT's View CurrencyManager Object</returns>
    ''' <remarks>Used in MultiRecord View Layouts</remarks>
    Public Shared Function GetCurrentViewCurrencyManager() As CurrencyManager
        ' Contact and opportunity views expose the manager as a property. Company and group views
        ' keep their list in the fields "clc" and "glc", and the manager is then looked up in the
        ' view's BindingContext by that list.
        Dim tType As ACTFunctions.TableType
        Dim cm As CurrencyManager = Nothing
        Dim mcomp As Act.Framework.ComponentModel.MutableEntityListComponent = Nothing
        Dim ctl As Object = Nothing

        tType = ACTFunctions.GetTableTypeFromView(ActApplication.Instance)

        Select Case tType
            Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Opportunity
                cm = GetPropertyValue(ActApplication.Instance.CurrentView, "CurrencyManager")

            Case ACTFunctions.TableType.Company
                mcomp = GetFieldValue(ActApplication.Instance.CurrentView, "clc")

            Case ACTFunctions.TableType.Group
                mcomp = GetFieldValue(ActApplication.Instance.CurrentView, "glc")

            Case Else
                ' Any other table type throws instead of returning Nothing.
                Throw New Exception("AlleVo Error: Invalid ACT! View for Current Manager Retrieval")
        End Select

        ' If the field or property lookup fails, cm stays Nothing and Nothing is returned without
        ' an error.
        If cm Is Nothing Then
            If mcomp IsNot Nothing Then
                ' CObj makes the BindingContext read late-bound, so it is resolved on the runtime
                ' view type.
                ctl = CObj(ActApplication.Instance.CurrentView).BindingContext
            End If

            If ctl IsNot Nothing Then
                ' Indexing a BindingContext by a data source returns the binding manager for that
                ' source.
                cm = ctl(mcomp.MutableEntityList)
            End If

        End If

        Return cm
    End Function

    ''' <summary>
    ''' Method that returns ACT's Connection String
    ''' </summary>
    ''' <returns>String</returns>
    Public Shared Function GetConnectionString() As String
        Dim Result As String = Nothing
        Dim mlist, ds, dc, constr As Object

        ' A missing record list throws, but a missing link further along the chain returns
        ' Nothing.
        mlist = ACTFunctions.GetCurrentRecordList(ActApplication.Instance)
        If mlist IsNot Nothing Then
            ds = GetFieldValue(mlist, "dataSource")
            If ds IsNot Nothing Then
                dc = GetPropertyValue(ds, "DataKeysCommand")
                If dc IsNot Nothing Then
                    constr = GetPropertyValue(dc, "ConnectionString")
                    If constr IsNot Nothing Then
                        ' Late-bound read, so the member is resolved only at run time.
                        Result = constr.Value
                        If Result <> String.Empty Then
                            ' Drops every segment whose key begins with "provider", in any case,
                            ' and keeps the rest in order. For example "Provider=P;Data
                            ' Source=S;Initial Catalog=C" becomes "Data Source=S;Initial
                            ' Catalog=C". Empty segments are kept, so a trailing ";" survives. A
                            ' segment with a leading space is also kept.
                            Dim StringSplittedArray() As String = Result.Split(";"c)
                            Dim StringList As New List(Of String)
                            For Each s As String In StringSplittedArray
                                If s.ToLower.StartsWith("provider") = False Then
                                    StringList.Add(s)
                                End If
                            Next
                            Result = Join(StringList.ToArray, ";")

                        End If
                    End If
                End If
            End If
        Else
            Throw New Exception("AlleVo Error: Can't retrieve Current Record List!")
        End If

        Return Result
    End Function


    ''' <summary>
    ''' Method that returns Current Dynamic Lookup SQL Query used in Report, only. 
    ''' </summary>
    ''' <returns>String containing the Query</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCurrentDynamicLookupSQLQuery() As String
        Dim Result As String = Nothing
        Dim mlist, ds, dc As Object

        ' Unlike GetConnectionString, a missing record list returns Nothing here instead of
        ' throwing.
        mlist = ACTFunctions.GetCurrentRecordList(ActApplication.Instance)
        If mlist IsNot Nothing Then
            ds = GetFieldValue(mlist, "dataSource")
            If ds IsNot Nothing Then
                ' The query is read only when the data source type name contains "ManagerDB" and
                ' not "Unsecured"; every other source gives Nothing.
                If ds.GetType.ToString.Contains("ManagerDB") = True AndAlso ds.GetType.ToString.Contains("Unsecured") = False Then
                    dc = GetPropertyValue(ds, "DataKeysCommand")
                    If dc IsNot Nothing Then
                        Result = dc.Text
                    End If
                End If
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Method used to extract the grid behind any list view in ACT! 2011 (DevX)
    ''' </summary>
    ''' <returns>ActFlexGrid</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCurrentViewGrid() As Act.Shared.Windows.Forms.ActFlexGrid
        Dim Result As Act.Shared.Windows.Forms.ActFlexGrid = Nothing

        ' A missing field casts to Nothing. A field of another type throws InvalidCastException.
        Result = CType(GetFieldValue(ActApplication.Instance.CurrentView, "grid"), Act.Shared.Windows.Forms.ActFlexGrid)

        If Result Is Nothing Then
            ' The fallback applies only to opportunity lists and checks direct children only,
            ' taking the first ActFlexGrid found.
            Select Case ACTFunctions.GetViewType(ActApplication.Instance.CurrentView)
                Case ACTFunctions.ViewType.OpportunityList

                    For Each c As Control In CType(ActApplication.Instance.CurrentView, Control).Controls
                        If TypeOf (c) Is Act.Shared.Windows.Forms.ActFlexGrid Then
                            Result = CType(c, Act.Shared.Windows.Forms.ActFlexGrid)
                            Exit For
                        End If

                    Next
            End Select
        End If

        Return Result
    End Function


End Class
