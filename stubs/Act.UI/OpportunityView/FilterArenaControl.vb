' Stand-in for the host's Act.UI.OpportunityView.FilterArenaControl: the filter area above the
' opportunity list (dates, statuses, process and stages, probability, total, users). Setting a
' value filters the list again. Choices: DateIndex 0 all dates, else the custom range on the
' estimated close date; ProbabilityChoice/TotalChoice 0 any, 1 at least, 2 at most; UserChoice 1
' all users. The stand-in's opportunities have no status, probability or manager field, so those
' values are kept but take nothing out.
Namespace Act.UI.OpportunityView
    Public Class FilterArenaControl
        Inherits Panel

        Private _DateIndex, _ProbabilityChoice, _Probability, _TotalChoice As Integer
        Private _UserChoice As Integer = 1
        Private _CustomDateBegin, _CustomDateEnd As Date
        Private _Statuses As Act.Framework.Opportunities.OpportunityStatus() = {}
        Private _Process As Act.Framework.Opportunities.Process
        Private _Stages As Act.Framework.Opportunities.Stage() = {}
        Private _Total As Decimal
        Private _Users As Act.Framework.Users.User() = {}

        ''' <summary>Raised when a value changes; the list shows the opportunities that match.</summary>
        Friend Event FilterChanged As EventHandler

        Public Sub New()
            Name = "filterArenaControl"
            Dock = DockStyle.Top
            Height = 30
            Controls.Add(New Button With {.Name = "selectUserButton", .Text = "Select Users...", .Location = New Point(4, 4), .AutoSize = True})
        End Sub

        Private Sub Changed()
            RaiseEvent FilterChanged(Me, EventArgs.Empty)
        End Sub

        Public Property DateIndex As Integer
            Get
                Return _DateIndex
            End Get
            Set(ByVal value As Integer)
                _DateIndex = value : Changed()
            End Set
        End Property

        Public Property CustomDateBegin As Date
            Get
                Return _CustomDateBegin
            End Get
            Set(ByVal value As Date)
                _CustomDateBegin = value : Changed()
            End Set
        End Property

        Public Property CustomDateEnd As Date
            Get
                Return _CustomDateEnd
            End Get
            Set(ByVal value As Date)
                _CustomDateEnd = value : Changed()
            End Set
        End Property

        Public Property Statuses As Act.Framework.Opportunities.OpportunityStatus()
            Get
                Return _Statuses
            End Get
            Set(ByVal value As Act.Framework.Opportunities.OpportunityStatus())
                _Statuses = If(value, {}) : Changed()
            End Set
        End Property

        Public Property Process As Act.Framework.Opportunities.Process
            Get
                Return _Process
            End Get
            Set(ByVal value As Act.Framework.Opportunities.Process)
                _Process = value : Changed()
            End Set
        End Property

        Public Property Stages As Act.Framework.Opportunities.Stage()
            Get
                Return _Stages
            End Get
            Set(ByVal value As Act.Framework.Opportunities.Stage())
                _Stages = If(value, {}) : Changed()
            End Set
        End Property

        Public Property ProbabilityChoice As Integer
            Get
                Return _ProbabilityChoice
            End Get
            Set(ByVal value As Integer)
                _ProbabilityChoice = value : Changed()
            End Set
        End Property

        Public Property Probability As Integer
            Get
                Return _Probability
            End Get
            Set(ByVal value As Integer)
                _Probability = value : Changed()
            End Set
        End Property

        Public Property TotalChoice As Integer
            Get
                Return _TotalChoice
            End Get
            Set(ByVal value As Integer)
                _TotalChoice = value : Changed()
            End Set
        End Property

        Public Property Total As Decimal
            Get
                Return _Total
            End Get
            Set(ByVal value As Decimal)
                _Total = value : Changed()
            End Set
        End Property

        Public Property UserChoice As Integer
            Get
                Return _UserChoice
            End Get
            Set(ByVal value As Integer)
                _UserChoice = value : Changed()
            End Set
        End Property

        Public Property Users As Act.Framework.Users.User()
            Get
                Return _Users
            End Get
            Set(ByVal value As Act.Framework.Users.User())
                _Users = If(value, {}) : Changed()
            End Set
        End Property

        ''' <summary>Whether an opportunity passes the date, process, stage and total filters.</summary>
        Friend Function Matches(ByVal opp As Act.Framework.MutableEntities.MutableEntity) As Boolean
            If _DateIndex <> 0 Then
                Dim close = opp.Fields("TBL_OPPORTUNITY.ESTIMATED_CLOSE_DATE", True)
                If IsDBNull(close) OrElse close Is Nothing OrElse CDate(close) < _CustomDateBegin OrElse CDate(close) > _CustomDateEnd Then Return False
            End If
            If _Process IsNot Nothing AndAlso CStr(opp.Fields("TBL_OPPORTUNITY.PROCESS", True)) <> _Process.Name Then Return False
            If _Stages.Length > 0 AndAlso Not _Stages.Any(Function(s) s.Name = CStr(opp.Fields("TBL_OPPORTUNITY.STAGE", True))) Then Return False
            Dim total = opp.Fields("TBL_OPPORTUNITY.TOTAL", True)
            Dim amount = If(IsDBNull(total) OrElse total Is Nothing, 0D, CDec(total))
            If (_TotalChoice = 1 AndAlso amount < _Total) OrElse (_TotalChoice = 2 AndAlso amount > _Total) Then Return False
            Return True
        End Function
    End Class
End Namespace
