' Wraps an Act contact tab page for lookups by field and by menu text. The constructor indexes the
' page's field-bound controls by their contact field descriptor. The menu members find context
' menu items by text through GetMenuItem.
Imports System.Windows.Forms
Imports Act.Framework.Contacts

Public Class clsContactUserTab

    Private _tabPage As TabPage
    Private _layoutControls As New Hashtable


    Public Sub New(ByVal TabPage As TabPage)
        _tabPage = TabPage

        Dim c As Object
        With _tabPage
            ' Only direct children of the page are scanned, so controls nested inside panels or
            ' group boxes are not indexed.
            For i As Integer = 0 To _tabPage.Controls.Count - 1

                ' Types are matched by exact full name, so subclasses are skipped. Because c is an
                ' Object, ContactFieldDescriptor is read late-bound.
                If (_tabPage.Controls(i).GetType.ToString = "Act.UI.PickList.NuPicklistControl") Then
                    c = _tabPage.Controls(i)
                    Try
                        ' Hashtable.Add throws on a duplicate or Nothing key, and the empty Catch
                        ' swallows it. When two controls share a field, the first one found is
                        ' kept.
                        _layoutControls.Add(c.ContactFieldDescriptor, c)
                    Catch ex As Exception
                    End Try

                ElseIf (_tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactCheckBox") Then
                    c = _tabPage.Controls(i)
                    Try
                        _layoutControls.Add(c.ContactFieldDescriptor, c)
                    Catch ex As Exception
                    End Try

                ElseIf (_tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactMemoControl") Then
                    c = _tabPage.Controls(i)
                    Try
                        _layoutControls.Add(c.ContactFieldDescriptor, c)
                    Catch ex As Exception
                    End Try

                ElseIf (_tabPage.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactPictureBox") Then
                    c = _tabPage.Controls(i)
                    Try
                        _layoutControls.Add(c.ContactFieldDescriptor, c)
                    Catch ex As Exception
                    End Try

                End If
            Next
        End With
    End Sub

    Public Sub HideMenuItem(ByVal Text As String)
        Dim aMenuItem As MenuItem
        Dim aParentMenuItem As MenuItem     ' Représente le MenuItem parent de la MenuItem avec le texte passé
        If (_tabPage Is Nothing = False) Then
            With _tabPage
                aMenuItem = GetMenuItem(.ContextMenu, Text, aParentMenuItem)

                If (aMenuItem Is Nothing = False) Then

                    ' On masque la commande du menu
                    aMenuItem.Visible = False

                    ' On masque aussi le MenuItem parent s'il existe
                    If (aParentMenuItem Is Nothing = False) Then

                        ' Hiding the parent also hides every sibling command under it, not just
                        ' the matched item.
                        aParentMenuItem.Visible = False

                    End If
                End If
            End With
        End If
    End Sub

    ' On utilise le nom comme indexer pour que le useur puisse récupérer un ctx Menu Item par le texte 
    Default Public ReadOnly Property [ContextMenuItem](ByVal text As String) As MenuItem
        Get
            ' When _tabPage is Nothing, the getter falls through and returns Nothing.
            If (_tabPage Is Nothing = False) Then
                With _tabPage
                    Return GetMenuItem(.ContextMenu, text)
                End With
            End If
        End Get
    End Property

    Public ReadOnly Property LayoutControls() As Hashtable
        Get
            ' Returns the live table, so changes made by callers also change what LayoutControl
            ' finds.
            Return _layoutControls
        End Get
    End Property

    Public ReadOnly Property LayoutControl(ByVal f As ContactFieldDescriptor) As Object

        Get
            ' Key matching uses the descriptor's Equals and GetHashCode. A field with no indexed
            ' control gives Nothing.
            If _layoutControls.ContainsKey(f) Then
                Return _layoutControls(f)
            Else
                Return Nothing
            End If

        End Get

    End Property


End Class
