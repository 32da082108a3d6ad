' Builds a tree of the sub-groups or divisions under one group or company record, on a background
' thread. The constructor stores the target treeview, the record and whether to show contact
' counts; Go starts a thread running LoadEntities, and Quit aborts it. LoadEntities stores an
' ascending name sort in the shared sc array and calls a recursive scan that fills a detached root
' node. It then adds that root's children to the treeview, or a placeholder node with tree lines
' hidden when nothing was found.
Imports Act.UI

Public Class ScanThread
#Region "Declarations"
  Private thread As System.Threading.Thread
  Private _tvw As Fenmelix.SubGroupOrDivisionTreeview.Component.SubGroupOrDivisionTreeview
  Private _curRecord As Object
  Private _bShowCount As Boolean
  ''' <summary>
  ''' Holds the one sort criterion that LoadEntities sets before scanning; every GetSubGroups or
  ''' GetSubCompanies call at every depth uses it.
  ''' </summary>
  Private sc(0) As Act.Shared.Collections.SortCriteria
#End Region

#Region "New"
  Sub New(ByVal tvw As Fenmelix.SubGroupOrDivisionTreeview.Component.SubGroupOrDivisionTreeview, ByVal curRecord As Object, ByVal bShowCount As Boolean)
    _curRecord = curRecord
    _tvw = tvw
    _bShowCount = bShowCount
  End Sub
#End Region

#Region "Methods"
  Public Sub Go()

    ' Each call starts a new thread and replaces the stored reference, so Quit can only abort the
    ' most recent one.
    Dim newThread As New System.Threading.ThreadStart(AddressOf LoadEntities)
    thread = New System.Threading.Thread(newThread)
    thread.Start()
  End Sub

  Public Sub Quit()
    If Not thread Is Nothing Then
      ' Any exception from Abort is swallowed.
      Try
        thread.Abort()
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub LoadEntities()
    Dim dual(0) As System.Collections.ArrayList
    Dim RelationList(0) As System.Collections.ArrayList
    Dim nd As System.Windows.Forms.TreeNode = Nothing
    Dim ar As System.Collections.ArrayList = Nothing
    Dim arr As System.Collections.ArrayList = Nothing
    Dim nnd() As System.Windows.Forms.TreeNode = Nothing
    ' Unattached root that collects the whole tree before anything is added to the control.
    Dim TempNode As System.Windows.Forms.Treenode = New System.Windows.Forms.Treenode
    Dim ND2 As System.Windows.Forms.Treenode
    Dim strIfEmpty As String = ""

    Try
      _tvw.NodesClear()
    Catch vErr As Exception
    End Try
    ' If the record is neither a Group nor a Company, no scan runs, TempNode stays empty and the
    ' placeholder gets strIfEmpty's initial value.
    If TypeOf _curRecord Is Act.Framework.Groups.Group Then
      Dim Fd As Act.Framework.Groups.GroupFieldDescriptor = ActApplication.Instance.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")

      sc(0) = New Act.Shared.Collections.SortCriteria(Fd, System.ComponentModel.ListSortDirection.Ascending)
      strIfEmpty = "(No sub-group found)"
      ScanSubGroups(_curRecord, TempNode)
    ElseIf TypeOf _curRecord Is Act.Framework.Companies.Company Then
      Dim fcc As Act.Framework.Companies.CompanyFieldDescriptor

      fcc = ActApplication.Instance.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.NAME")
      strIfEmpty = "(No division found)"
      sc(0) = New Act.Shared.Collections.SortCriteria(fcc, System.ComponentModel.ListSortDirection.Ascending)
      ScanSubCompanies(CType(_curRecord, Act.Framework.Companies.Company), TempNode)
    End If

    For Each ND2 In TempNode.Nodes
      _tvw.AddNode(ND2)
    Next

    If _tvw.nodes IsNot Nothing Then
      If _tvw.nodes.count = 0 Then
        _tvw.AddNode(New System.Windows.Forms.TreeNode(strIfEmpty))
        _tvw.ShowTreeviewLines(False)
      Else
        _tvw.ShowTreeviewLines(True)
      End If
    End If
    _tvw.ExpandAllNodes()
  End Sub
  ''' <summary>
  ''' Count is read late-bound on whatever list is passed; a list of 3 contacts gives " (3)", and
  ''' Nothing gives " (0)".
  ''' </summary>
  Private Function GetCountFormatted(ByVal List As Object) As String
    If Not List Is Nothing Then
      Return " (" & List.Count & ")"
    Else
      Return " (0)"
    End If
  End Function
  ''' <summary>
  ''' Scans depth first, tagging each node with its Group and recursing only when HasSubGroups is
  ''' true, so group A with child B with child C nests as A, B, C.
  ''' </summary>
  Public Sub ScanSubGroups(ByVal TopGroup As Act.Framework.Groups.Group, ByVal TopNode As System.Windows.Forms.TreeNode)
    Dim SubGroups As Act.Framework.Groups.GroupList = ActApplication.Instance.ActFramework.Groups.GetSubGroups(TopGroup, sc)
    Dim Node As System.Windows.Forms.TreeNode
    Dim Group As Act.Framework.Groups.Group

    For Each Group In SubGroups
      Node = New System.Windows.Forms.TreeNode(Group.Name)
      Node.Tag = Group
      If _bShowCount Then
        Node.Text += GetCountFormatted(Group.GetContacts(Nothing))
      End If
      TopNode.Nodes.Add(Node)
      If Group.HasSubGroups Then
        ScanSubGroups(Group, Node)
      End If
    Next
  End Sub
  ''' <summary>
  ''' Mirrors ScanSubGroups for companies, recursing only when HasSubCompanies is true.
  ''' </summary>
  Public Sub ScanSubCompanies(ByVal TopCompany As Act.Framework.Companies.Company, ByVal TopNode As System.Windows.Forms.TreeNode)
    Dim SubCompanies As Act.Framework.Companies.CompanyList = ActApplication.Instance.ActFramework.Companies.GetSubCompanies(TopCompany, sc)
    Dim Node As System.Windows.Forms.TreeNode
    Dim Company As Act.Framework.Companies.Company

    For Each Company In SubCompanies
      Node = New System.Windows.Forms.TreeNode(Company.Name)
      Node.Tag = Company
      If _bShowCount Then
        Node.Text += GetCountFormatted(Company.GetContacts(Nothing))
      End If
      TopNode.Nodes.Add(Node)
      If Company.HasSubCompanies Then
        ScanSubCompanies(Company, Node)
      End If
    Next
  End Sub
#End Region

End Class
