Imports System.Data.SqlClient

Namespace Base
''' <summary>
''' Runs SQL statements through a wrapped SqlCommand and reports the outcome through status
''' properties and events instead of letting exceptions escape. A constructor either creates the
''' command from a connection or adopts an existing one, then sets its timeout. Execute clears the
''' status, runs the statement, and then either raises OnExecute with the affected-row count or
''' stores the error text, returns -1 and raises OnError. The status properties describe only the
''' most recent call.
''' </summary>
Public Class ComandoSQL
    '--------------------------------------------------------------------------------------------------------
    Private m_Mensagem As String
    Private m_MensagemErro As String
    Private m_Falhou As Boolean
    Private m_Cmd As SqlCommand
    Private m_SQL As String
    '--------------------------------------------------------------------------------------------------------
    Public Event OnError(ByVal Mensagem As String)
    Public Event OnExecute(ByVal nRecords As Integer)
    '--------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Conn As SqlConnection, ByVal TpConn As Integer)
        Me.m_Cmd = Conn.CreateCommand
        Me.m_Cmd.CommandType = CommandType.Text
        ' TpConn becomes the command timeout in seconds, where 0 means wait indefinitely.
        Me.m_Cmd.CommandTimeout = TpConn
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Cmd As SqlCommand, ByVal TpConn As Integer)
        Me.m_Cmd = Cmd
        Me.m_Cmd.CommandType = CommandType.Text
        Me.m_Cmd.CommandTimeout = TpConn
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Cmd As SqlCommand, ByVal Conn As SqlConnection, ByVal TpConn As Integer)
        Me.m_Cmd = Cmd
        Me.m_Cmd.Connection = Conn
        Me.m_Cmd.CommandTimeout = TpConn
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public ReadOnly Property Mensagem() As String
        Get
            Return Me.m_Mensagem
        End Get
    End Property
    '--------------------------------------------------------------------------------------------------------
    Public ReadOnly Property MensagemErro() As String
        Get
            Return Me.m_MensagemErro
        End Get
    End Property
    '--------------------------------------------------------------------------------------------------------
    Public ReadOnly Property Falhou() As Boolean
        Get
            Return Me.m_Falhou
        End Get
    End Property
    '--------------------------------------------------------------------------------------------------------
    Public Function [Execute](ByVal CmdSQL As String, ByVal Trans As SqlTransaction) As Integer
        ' The transaction stays attached to the shared command, so later calls without a
        ' transaction argument still run inside it.
        Me.m_Cmd.Transaction = Trans

        Return Me.Execute(CmdSQL)
    End Function
    '--------------------------------------------------------------------------------------------------------
    Public Function [Execute](ByVal CmdSQL As String) As Integer
        ' Reset first so that the status properties reflect this call only and not a previous
        ' failure.
        Me.m_Mensagem = ""
        Me.m_MensagemErro = ""
        Me.m_Falhou = False

        Try
            With Me.m_Cmd
                .CommandText = CmdSQL

                ' ExecuteNonQuery also returns -1 for statements other than INSERT, UPDATE or
                ' DELETE, so callers should check Falhou rather than the return value.
                [Execute] = .ExecuteNonQuery()
            End With
            RaiseEvent OnExecute([Execute])
        Catch Excpt As SqlException
            Me.m_Falhou = True
            Me.m_MensagemErro = Excpt.Message
            Me.m_Mensagem = "ERRO (SQL): " & Excpt.Message
            [Execute] = -1
            ' OnError receives the unprefixed message, while Mensagem keeps the prefixed form for
            ' display.
            RaiseEvent OnError(Me.m_MensagemErro)
        Catch Excpt As Exception
            Me.m_Falhou = True
            Me.m_MensagemErro = Excpt.Message
            Me.m_Mensagem = "ERRO (SYS): " & Excpt.Message
            [Execute] = -1
            RaiseEvent OnError(Me.m_MensagemErro)
        End Try
    End Function
    '--------------------------------------------------------------------------------------------------------
End Class
End Namespace
