' Stand-in for the host's database helper (ActFramework.Database): the database lock, its events.
Namespace Act.Framework.Database
    Public Class DatabaseHelper
        Public Event BeforeDatabaseLock(ByVal sender As Object, ByVal info As DatabaseLockInformation)

        ''' <summary>Why the database is locked; Nothing while it isn't.</summary>
        Private LockReason As DatabaseLockReason?

        ''' <summary>Tells the handlers, then locks the database; it throws while it is locked already.</summary>
        Public Sub LockDatabase(ByVal reason As DatabaseLockReason)
            If LockReason.HasValue Then Throw New InvalidOperationException("The database is locked already (" & LockReason.Value.ToString() & ").")
            RaiseEvent BeforeDatabaseLock(Me, New DatabaseLockInformation With {.Reason = reason.ToString()})
            LockReason = reason
        End Sub

        ''' <summary>Whether LockDatabase would lock it now (it isn't locked already).</summary>
        Public ReadOnly Property CanILockImmediately As Boolean
            Get
                Return Not LockReason.HasValue
            End Get
        End Property

        Public Sub UnlockDatabase()
            LockReason = Nothing
        End Sub
    End Class
End Namespace
