' Helpers that inspect Act layouts and Windows Forms control trees.
' IdentifyTypeOfLayoutThroughScanning infers the record type of a layout from the picklist
' controls among its components. SearchContainerForControl walks a control tree depth first and
' calls IsFound on each child to match by type and optional name, writing the first hit into a
' ByRef Output. The field-name pair turns names into text and back.
Imports System.Windows.Forms
Imports System.Text
Imports Act.Framework.ComponentModel
Imports Act.Framework.Licensing
Imports Act.Shared.Licensing
Imports Act.UI
Imports Act.UI.Picklist
Imports Act.UI.Core
Imports Act.Shared.Windows.Forms.UIComponents
Imports Act.UI.Forms
Namespace ACTExpo
Public Class Layouts

    ''' <summary>
    ''' Components are scanned in index order, so the first recognised picklist decides the result.
    ''' Full type names are lowercased before comparison, so a component of type
    ''' Act.UI.Picklist.CompanyPicklistControl gives Company. With no match the result is Other.
    ''' </summary>
    Public Shared Function IdentifyTypeOfLayoutThroughScanning(ComponentCollection As System.ComponentModel.ComponentCollection) As ACTFunctions.TableType
        Dim iX As Integer
        For iX = 0 To ComponentCollection.Count - 1

            If ComponentCollection(iX).GetType().ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                Return ACTFunctions.TableType.Contact
            ElseIf ComponentCollection(iX).GetType().ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                Return ACTFunctions.TableType.Company
            ElseIf ComponentCollection(iX).GetType().ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                Return ACTFunctions.TableType.Group
            ElseIf ComponentCollection(iX).GetType().ToString.ToLower = "act.ui.picklist.opportunitypicklistcontrol" Then
                Return ACTFunctions.TableType.Opportunity

            End If
        Next
        Return ACTFunctions.TableType.Other
    End Function


    ''' <summary>
    ''' Output must be Nothing on the first call, or the search returns at once. A child is tested
    ''' before its own children are searched, and the same Output is passed down so the loops stop
    ''' as soon as it is set. A name of Nothing accepts any control of type t.
    ''' </summary>
    Public Shared Sub SearchContainerForControl(Of t)(topControl As Control, name As String, ByRef Output As Object)
        'If we have found the control and stored it, no need to keep looking
        If Output IsNot Nothing Then
            Return
        End If

        Dim iX As Integer

        For iX = 0 To topControl.Controls.Count - 1
            If Not IsFound(Of t)(topControl.Controls(iX), name) Then
                If topControl.Controls(iX).Controls.Count > 0 Then
                    SearchContainerForControl(Of t)(topControl.Controls(iX), name, Output)
                    If Output IsNot Nothing Then
                        Exit For
                    End If
                End If
            Else
                Output = topControl.Controls(iX)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when Control is of type t and either name is Nothing or equals Control.Name.
    ''' Any other case, including an exception, yields False.
    ''' </summary>
    Private Shared Overloads Function IsFound(Of t)(Control As Control, name As String) As Boolean
        Dim result As Boolean

        Try
            If TypeOf (Control) Is t Then
                If name IsNot Nothing Then
                    If Control.Name = name Then
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Base64 text is decoded to bytes, which are then read as UTF-8. Input that is not valid
    ''' Base64 raises an exception that is thrown again to the caller.
    ''' </summary>
    Public Shared Function DecryptFieldName(encryptedFieldName As String) As String
        Dim decryptedFieldName As String = Nothing
        Try
            Dim newFieldNameAfterDecode As Byte() = Convert.FromBase64String(encryptedFieldName)
            Dim utf8 As UTF8Encoding = New UTF8Encoding()
            decryptedFieldName = utf8.GetString(newFieldNameAfterDecode)
        Catch ex As Exception
            Throw ex

        End Try
        Return decryptedFieldName
    End Function
    ''' <summary>
    ''' f.Name is encoded to UTF-8 and read back, so for ordinary names the result has the same
    ''' characters as f.Name. A Nothing descriptor raises an exception that is thrown again.
    ''' </summary>
    Public Shared Function EncryptFieldName(f As DBFieldDescriptor) As String
        Dim newFieldName As String = Nothing
        Try
            'base 64 no good
            Dim newFieldNameAsByteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(f.Name)
            Dim utf8 As UTF8Encoding = New UTF8Encoding()
            newFieldName = utf8.GetString(newFieldNameAsByteArray)
        Catch ex As Exception
            Throw ex

        End Try
        Return newFieldName
    End Function

End Class
End Namespace
