' Supports layout design over a designer ComponentCollection and a Windows Forms control tree. The
' record type of a layout is inferred from the picklist controls it contains. The fields still
' free for placement are the ones GetACTFields returns, minus those already bound by components,
' which GetListOfUsedFields reads through late binding. SearchContainerForControl walks nested
' controls recursively, and IsFound decides whether each control matches.
Imports Act.UI
Imports System.Windows.Forms
Imports System.ComponentModel
Partial Public Class Layouts

    ''' <summary>
    ''' Compares the lower-cased full type name of each component with four picklist control names.
    ''' The first match in collection order decides the result. An empty collection, or one with no
    ''' picklist, yields Other.
    ''' </summary>
    Public Shared Function IdentifyTypeOfLayoutThroughScanning(ComponentCollection As ComponentCollection) As ACTFunctions.TableType
        Dim x As Integer
        For x = 0 To ComponentCollection.Count - 1
            Dim o As Object = ComponentCollection(x)

            If o.GetType.ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then Return ACTFunctions.TableType.Contact
            If o.GetType.ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then Return ACTFunctions.TableType.Company
            If o.GetType.ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then Return ACTFunctions.TableType.Group
            If o.GetType.ToString.ToLower = "act.ui.picklist.opportunitypicklistcontrol" Then Return ACTFunctions.TableType.Opportunity

        Next

        Return ACTFunctions.TableType.Other
    End Function

    ''' <summary>
    ''' If no fields are in use, every field is copied. Otherwise each field from GetACTFields that
    ''' the list's Contains does not find in UsedFields is kept, in its original order.
    ''' </summary>
    Public Shared Function ListOfAvailableACTFields(ByVal ACTAPP As ActApplication, ByVal ft As FormFields.FieldTypes, ByVal table As ACTFunctions.TableType, ByVal Components As ComponentCollection) As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
        Dim lResult As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
        Dim TempArray As Act.Framework.ComponentModel.DBFieldDescriptor() = GetACTFields(ACTAPP, ft, table)
        Dim UsedFields As List(Of Act.Framework.ComponentModel.DBFieldDescriptor) = GetListOfUsedFields(Components)

        If UsedFields.Count > 0 Then
            For Each i As Act.Framework.ComponentModel.DBFieldDescriptor In TempArray
                If UsedFields.Contains(i) = False Then
                    lResult.Add(i)
                End If
            Next i
        Else
            lResult.AddRange(TempArray)
        End If

        Return lResult
    End Function


    Public Shared Function GetListOfUsedFields(ByVal Components As ComponentCollection) As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)

        Dim lResult As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)

        For Each c As Object In Components
            Try
                ' Late-bound access: a component without a DBFieldDescriptor member throws and
                ' falls through to the FieldDescriptor attempt. A component with neither member is
                ' skipped without error.
                Dim OK As Act.Framework.ComponentModel.DBFieldDescriptor = c.DBFieldDescriptor
                If OK Is Nothing = False Then
                    lResult.Add(OK)
                End If
            Catch
                Try
                    Dim OK As Act.Framework.ComponentModel.DBFieldDescriptor = c.FieldDescriptor
                    If OK Is Nothing = False Then
                        lResult.Add(OK)
                    End If

                Catch

                End Try

            End Try
        Next

        Return lResult
    End Function


    ''' <summary>
    ''' Searches depth-first, so a child's subtree is searched before that child's later siblings.
    ''' Output is both the result and the stop flag. A caller must pass Nothing, because a
    ''' non-Nothing value on entry makes the search return at once.
    ''' </summary>
    Public Shared Sub SearchContainerForControl(Of t)(ByVal topControl As Control, ByVal name As String, ByRef Output As Object)
        'find the control by searching the control's collection
        If Output IsNot Nothing Then Exit Sub
        For i As Integer = 0 To topControl.Controls.Count - 1
            If IsFound(Of t)(topControl.Controls(i), name) = False Then
                'no control on top Then search children
                If topControl.Controls(i).Controls.Count > 0 Then
                    SearchContainerForControl(Of t)(topControl.Controls(i), name, Output)
                    If Output IsNot Nothing Then Exit For
                End If
            Else
                'control found, exit loop
                Output = topControl.Controls(i)
                Exit For
            End If
        Next
    End Sub


    Private Shared Function IsFound(Of t)(ByVal Control As Control, ByVal name As String) As Boolean
        'this function will check if the control is
        'the one we are looking for based on name and type (t)
        Try
            'make the comparison
            If TypeOf Control Is t Then
                ' A Nothing name matches the first control of type t, whatever its name.
                If name IsNot Nothing Then
                    If Control.Name = name Then Return True
                Else
                    Return True
                End If
            End If
            ' If an exception is caught, execution leaves the Try and the function returns the
            ' Boolean default, False.
            Return False
        Catch ex As Exception
        End Try
    End Function



End Class
