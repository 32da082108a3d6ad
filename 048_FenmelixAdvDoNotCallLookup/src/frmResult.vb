''' <summary>
''' Shows the result for one submitted value. When the value is not listed it shows a green view
''' with the OK picture and the fixed text "is not listed!". When it is listed it shows a red view
''' with the No picture and the caller's status line. Clicking the number, the status or any picture
''' closes the form. The details link, when present, shows the details in a message box and then
''' closes. The constructor that also takes a parent form hides that form on load.
''' </summary>
Public Class frmResult
    Inherits System.Windows.Forms.Form

    Private _bListed As Boolean
    Private _sStatus As String
    Private _sSubmitted As String
    Private _sDetails As String
    Private _ParentForm As frmMain

    Public Sub New(ByVal ValueSubmitted As String, ByVal Listed As Boolean, ByVal StatusLine As String, ByVal Details As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _bListed = Listed
        _sStatus = StatusLine
        _sSubmitted = ValueSubmitted
        _sDetails = Details
        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub New(ByVal ValueSubmitted As String, ByVal Listed As Boolean, ByVal StatusLine As String, ByVal Details As String, ByVal ParentForm As frmMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _bListed = Listed
        _sStatus = StatusLine
        _sSubmitted = ValueSubmitted
        _sDetails = Details
        _ParentForm = ParentForm
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the five-argument constructor sets the parent, so the four-argument form leaves
        ' every other window visible.
        If _ParentForm IsNot Nothing Then _ParentForm.Hide()

        Me.lblNumber.Text = _sSubmitted
        Me.lblStatus.Text = _sStatus
        Select Case _bListed
            ' Here the StatusLine passed in is replaced, so the caller's status text appears only
            ' for listed values.
            Case False
                Me.lblStatus.Text = "is not listed!"
                Me.lblNumber.BackColor = Color.Green
                Me.lblStatus.BackColor = Color.Green
                Me.picBackground.BackColor = Color.Green

                Me.picOK.Visible = True
                Me.picNo.Visible = False

            Case True
                Me.lblNumber.BackColor = Color.Red
                Me.lblStatus.BackColor = Color.Red
                Me.picBackground.BackColor = Color.Red

                Me.picOK.Visible = False
                Me.picNo.Visible = True

        End Select

        ' A details string of Nothing compares equal to "" in Visual Basic, so the link stays
        ' hidden in that case too.
        Me.lnkDetails.Visible = (_sDetails <> "")
        ' The link takes the green or red background chosen above so it blends into the result
        ' colour.
        Me.lnkDetails.BackColor = Me.picBackground.BackColor
    End Sub

    Private Sub Somewhere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNumber.Click, lblStatus.Click, picNo.Click, picOK.Click, picBackground.Click
        Me.Close()
    End Sub

    Private Sub lnkDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDetails.Click
        ' The message box uses the add-on's name as its title.
        MessageBox.Show(_sDetails, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
    End Sub
End Class
