' Locates the company detail view in the application's control tree and caches its parts: the top
' field panel, the tab control, the standard tabs matched by name, and every other tab wrapped as
' a CompanyUserTab. All lookup happens once in the constructor, so the properties reflect the
' controls present at that moment. The tab properties build a new wrapper around the cached
' TabPage on each read, and that TabPage may be Nothing. The top view bar is found as a direct
' child of the application and is also wrapped again on each read.
Imports Act.UI
Imports Act.UI.Companies
Imports Act.Framework.Companies
Imports Act.Framework.ComponentModel
Imports Act.Framework.Web
Imports Act.UI.PickList
Imports System.Windows.Forms
Imports Act.UI.Companies.Views


Public Class CompanyDetailsView

    Private _ACTAPP As Act.UI.ActApplication

    Private _View

    Private _topView As CompanyTopPanel
    Private _notesTab As TabPage
    Private _historyTab As TabPage
    Private _activitiesTab As TabPage
    Private _opportunityTab As TabPage
    Private _contactsTab As TabPage
    Private _libraryTab As TabPage
    ''' <summary>
    ''' Starts with one slot; while filling, the constructor always keeps one spare slot at the end
    ''' and trims it when done.
    ''' </summary>
    Private _userTabs(0) As CompanyUserTab

    Private _tabControl As TabControl
    Private _topViewBar As Act.UI.Core.ViewBar

    Public Sub New(ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP

        ' Only direct children of the application are scanned: unnamed panels are searched one
        ' level deep for the detail view, and ViewBar children are remembered, the last one
        ' winning.
        For i = 0 To (_ACTAPP.Controls.Count - 1)
            If TypeOf (_ACTAPP.Controls(i)) Is Panel Then
                ' Only panels whose name is empty are searched; Exit For below leaves just the
                ' inner loop, so a later unnamed panel holding the view overwrites _View.
                If _ACTAPP.Controls(i).Name.ToLower = "" Then

                    For j = 0 To (_ACTAPP.Controls(i).Controls.Count - 1)
                        ' The type is matched by its exact full name string, so a derived type
                        ' would not match.
                        If _ACTAPP.Controls(i).Controls(j).GetType.ToString = "Act.UI.Companies.Views.CompanyDetailView" Then
                            _View = _ACTAPP.Controls(i).Controls(j)
                            Exit For
                        End If
                    Next

                End If
            ElseIf TypeOf (_ACTAPP.Controls(i)) Is Act.UI.Core.ViewBar Then
                _topViewBar = _ACTAPP.Controls(i)
            End If
        Next

        ' With no detail view found, every tab field, the top panel and the tab control stay
        ' Nothing.
        If _View IsNot Nothing Then
            For i As Integer = 0 To (_View.Controls.Count - 1)
                Select Case _View.Controls(i).Name.ToLower

                    ' The child is handed to CompanyTopPanel, whose constructor takes a Panel, so
                    ' a child of another type fails the conversion.
                    Case "paneldetail"
                        _topView = New CompanyTopPanel(_View.Controls(i))

                    Case "paneltabs"

                        For j As Integer = 0 To (_View.Controls(i).Controls.Count - 1)
                            ' Only TabControl children count; if there are several, _tabControl
                            ' ends as the last one, but tabs from all of them are collected.
                            If TypeOf (_View.Controls(i).Controls(j)) Is TabControl Then

                                _tabControl = _View.Controls(i).Controls(j)
                                For k = 0 To (_tabControl.Controls.Count - 1)

                                    Select Case _tabControl.Controls(k).Name.ToLower
                                        Case "contactstab" : _contactsTab = _tabControl.Controls(k)
                                        Case "notestab" : _notesTab = _tabControl.Controls(k)
                                        Case "historytab" : _historyTab = _tabControl.Controls(k)
                                        Case "activitiestab" : _activitiesTab = _tabControl.Controls(k)
                                        Case "opportunitytab" : _opportunityTab = _tabControl.Controls(k)
                                        Case "librarytab" : _libraryTab = _tabControl.Controls(k)
                                        Case Else
                                            ' Example: the array starts with upper bound 0, so the
                                            ' first unknown tab goes in slot 0 and the array grows
                                            ' to bound 1. A second tab goes in slot 1 and the
                                            ' array grows to bound 2, leaving slot 2 as the spare.
                                            _userTabs(_userTabs.GetUpperBound(0)) = New CompanyUserTab(_tabControl.Controls(k))
                                            ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
                                    End Select
                                Next

                            End If
                        Next

                End Select

            Next

        End If

        ' This drops the spare slot, so with no user tabs, or when no detail view is found, the
        ' array ends empty (upper bound -1).
        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)

    End Sub

    ''' <summary>
    ''' Vue Detail de la société ...
    ''' </summary>
    ReadOnly Property View
        Get
            ' Returns Nothing when no detail view was matched in the constructor.
            Try
                Return _View
            Catch ex As Exception

            End Try
        End Get
    End Property


    ReadOnly Property TopPanel As CompanyTopPanel
        Get
            Try
                Return _topView
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property TopViewBar As TopViewBar
        Get
            ' A fresh TopViewBar is created on each read, even when no ViewBar child was found.
            Return New TopViewBar(_topViewBar)
        End Get
    End Property

    ReadOnly Property TabControl As TabControl
        Get
            Try
                Return _tabControl
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property NotesTab As CpyNotesTab
        Get
            Try
                ' If the wrapper's constructor throws, the exception is swallowed and the getter
                ' falls through, returning Nothing.
                Return New CpyNotesTab(_notesTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property HistoryTab As CpyHistoryTab
        Get
            Try
                Return New CpyHistoryTab(_historyTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property ActivitiesTab As CpyActivitiesTab
        Get
            Try
                Return New CpyActivitiesTab(_activitiesTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property OpportunitiesTab As CpyOpportunitiesTab
        Get
            ' Unlike the other tab properties, this one has no Try, so an exception from the
            ' wrapper's constructor reaches the caller.
            Return New CpyOpportunitiesTab(_opportunityTab)
        End Get
    End Property

    ReadOnly Property ContactsTab As CpyContactsTab
        Get
            Try
                Return New CpyContactsTab(_contactsTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property DocumentsTab As CpyDocumentsTab
        Get
            Try
                ' The tab named "librarytab" is the one exposed as the documents tab.
                Return New CpyDocumentsTab(_libraryTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ReadOnly Property UsersTab As CompanyUserTab()
        Get
            Try
                ' The internal array instance itself is returned, so a caller that replaces an
                ' element changes this object's contents.
                Return _userTabs
            Catch ex As Exception

            End Try
        End Get
    End Property

End Class
