Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Base
Imports System.Data.SqlClient
Imports System.IO

Namespace Operacoes
''' <summary>
''' Backs up each database of a configuration with BACKUP DATABASE, one file per database, as the
''' execution screen does: wildcard names are expanded first (GerarBasedadosALL).
''' </summary>
Public Class ClsSyveRen
    ''' <summary>
    ''' Report text built up by DoBackup. Callers read it through Mensagem after the call.
    ''' </summary>
    Dim m_Mensagem As String
    Dim oSettings As ClsConfigCopy
    ''' <summary>
    ''' Set only when the run as a whole cannot go on, that is when expansion fails or an exception
    ''' is thrown. A single failed database does not set it.
    ''' </summary>
    Dim m_ErroGrave As Boolean
    Dim m_bInfoReduzida As Boolean
    Public Property Errograve As Boolean
        Get
            Return m_ErroGrave
        End Get
        Set(value As Boolean)
            m_ErroGrave = value
        End Set
    End Property
    Public Property Mensagem As String
        Set(ByVal Value As String)
            Me.m_Mensagem = Value
        End Set
        Get
            Return (Me.m_Mensagem)
        End Get
    End Property
    Sub New(ByVal oCfg As ClsConfigCopy)
        oSettings = oCfg
        m_Mensagem = ""
        m_ErroGrave = False
        m_bInfoReduzida = oCfg.EmailOnlyResumo
    End Sub

    Public Function DoBackup() As Boolean
        Dim BdName As String
        Dim sPath As String
        Dim sFile As String
        Dim sQuery As String
        Dim i As Integer
        Dim lCount As Long = 0
        Dim oConn As SqlConnection = Nothing
        Dim oCmd As ComandoSQL

        ' Starts True. A failed database sets it False, but the loop carries on to the remaining
        ' databases.
        DoBackup = True
        m_Mensagem = "Backup(s) para > " & oSettings.PastaBackup
        ' GerarBasedadosALL must succeed before NumBdsALL and ListaBDALL are read. On failure no
        ' connection is opened.
        If Not oSettings.GerarBasedadosALL Then
            m_Mensagem = m_Mensagem & vbCrLf & "Falha ao começar backups > " & oSettings.Mensagem
            m_ErroGrave = True
            Return False
        End If

        Try
            oConn = New SqlConnection(oSettings.GetConnectionString())
            oConn.Open()
            oCmd = New ComandoSQL(oConn, oSettings.TempoCn)

            ' ListaBDALL is read from 1 to NumBdsALL. With a count of 0 nothing is backed up, and
            ' the summary still reports 0.
            For i = 1 To oSettings.NumBdsALL
                BdName = oSettings.ListaBDALL(i)
                If oSettings.CriaSubPasta Then
                    sPath = oSettings.PastaBackup & "\" & BdName
                    If Not Directory.Exists(sPath) Then Directory.CreateDirectory(sPath)
                Else
                    sPath = oSettings.PastaBackup
                End If
                ' With PastaBackup "D:\Bk", subfolders on, BdName "Vendas" and a prefix expanding
                ' to "P_", this gives "D:\Bk\Vendas\P_Vendas.BAK".
                sFile = sPath & "\" & UtilityFunctions.SubstituirVarBakups(oSettings.PrefixoBackup) & BdName & ".BAK"

                ' "]" is doubled inside the bracketed name and "'" inside the N'...' literal, so a
                ' name a]b becomes [a]]b].
                sQuery = "BACKUP DATABASE [" & Replace(BdName, "]", "]]") & "]  TO DISK = N'" & Replace(sFile, "'", "''") & "' WITH "
                If oSettings.CompressBD Then sQuery += " COMPRESSION, "
                ' INIT overwrites earlier backup sets in the same file, so each run leaves one
                ' backup per file. STATS = 10 reports progress every 10 percent.
                sQuery += " INIT, RESTART, STATS = 10, NOFORMAT, " &
                          " NAME = N'Copia de " & Replace(BdName, "'", "''") & "', " &
                          " DESCRIPTION = N'Copia executada com aplicativo cyraren(" & Replace(BdName, "'", "''") & ")' "
                ' PosBackup 1 adds statements to the same command text. They switch to the
                ' database and write today's date, in style 104, into para1 row ge_dt_Bkp.
                If oSettings.PosBackup = 1 Then
                    sQuery += ";  USE [" & Replace(BdName, "]", "]]") & "]; " &
                              "  update para1 set valor=convert(VARCHAR, getdate(), 104) where descricao='ge_dt_Bkp'; "
                End If

                oCmd.Execute(sQuery)
                ' The failure is recorded with the driver's error text, and the next database is
                ' still attempted.
                If oCmd.Falhou Then
                    m_Mensagem = m_Mensagem & vbCrLf & "   Falha no backup [" & BdName & "] -  " & oCmd.MensagemErro
                    DoBackup = False
                Else
                    If m_bInfoReduzida = False Then
                        m_Mensagem = m_Mensagem & vbCrLf & "   " & BdName & " > " & sFile
                    End If
                    lCount += 1
                End If
            Next i
        Catch ex As Exception
            ' Any exception here, such as a failed connection or folder creation, abandons the
            ' remaining databases.
            m_Mensagem = m_Mensagem & vbCrLf & "   Falha nos backups -  " & ex.Message
            m_ErroGrave = True
            DoBackup = False
        End Try
        ' Runs after both the normal path and the exception path. oConn is Nothing only if the
        ' SqlConnection constructor threw.
        If oConn IsNot Nothing Then oConn.Close()

        If m_bInfoReduzida = False Then
            m_Mensagem = m_Mensagem & vbCrLf & "-------------------------"
        End If
        ' lCount counts only successful backups. This summary line is written even in reduced
        ' mode.
        m_Mensagem = m_Mensagem & vbCrLf & "Backup de " & lCount.ToString & " Base(s) de dados"

    End Function

End Class
End Namespace
