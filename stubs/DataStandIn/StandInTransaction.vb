' Stand-in for OleDbTransaction / SqlTransaction: a transaction of the stand-in connection's SQLite file.
Imports System.Data.Common
Imports Mono.Data.Sqlite

''' <summary>
''' Wraps a SQLite transaction as a DbTransaction; Commit or Rollback ends it, clears the
''' connection's Tx and drops conn, so later calls throw.
''' </summary>
Public Class StandInTransaction
    Inherits DbTransaction

    Private conn As StandInConnection
    Friend Inner As SqliteTransaction
    Private ReadOnly level As IsolationLevel

    Friend Sub New(ByVal conn As StandInConnection, ByVal inner As SqliteTransaction, ByVal level As IsolationLevel)
        Me.conn = conn
        Me.Inner = inner
        Me.level = If(level = IsolationLevel.Unspecified, IsolationLevel.ReadCommitted, level)
    End Sub

    Protected Overrides ReadOnly Property DbConnection() As DbConnection
        Get
            Return conn
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel() As IsolationLevel
        Get
            Return level
        End Get
    End Property

    Private Sub Done()
        If conn Is Nothing Then Throw New InvalidOperationException("This SqlTransaction has completed; it is no longer usable.")
    End Sub

    Public Overrides Sub Commit()
        Done()
        Inner.Commit()
        conn.Tx = Nothing
        conn = Nothing
    End Sub

    Public Overrides Sub Rollback()
        Done()
        Inner.Rollback()
        conn.Tx = Nothing
        conn = Nothing
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso conn IsNot Nothing Then Rollback()
        MyBase.Dispose(disposing)
    End Sub
End Class
