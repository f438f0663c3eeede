Imports EvmeLia.Classes.Geral
Imports Ionic.Zip
Imports System.IO

Namespace Operacoes
''' <summary>
''' Compresses the ZIP list of a configuration into FicheiroZIP, with the password when one is set,
''' as the execution screen does.
''' </summary>
Public Class ClsZipFile
    Dim m_Mensagem As String
    Dim oSettings As ClsConfigCopy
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

    Public Function CriarZIP() As Boolean
        ' Expanded once, so the same path is used for the delete and the save.
        Dim sFicheiroZIP As String = UtilityFunctions.SubstituirVarBakups(oSettings.FicheiroZIP)
        Dim sItem As String
        Dim i As Integer

        CriarZIP = True
        m_Mensagem = "Comprimir para > " & sFicheiroZIP
        Try
            ' The old archive is deleted before anything is added. If a later step fails, no
            ' archive is left at that path.
            If File.Exists(sFicheiroZIP) Then File.Delete(sFicheiroZIP)

            Using zip = New ZipFile
                ' Zip64 extensions are written only when the archive's size or entry count
                ' requires them.
                zip.UseZip64WhenSaving = Zip64Option.AsNecessary
                If oSettings.SenhaZIP.Length <> 0 Then
                    ' Set before any entries are added, so the password applies to each entry
                    ' added afterwards.
                    zip.Password = oSettings.SenhaZIP
                End If
                For i = 1 To oSettings.NumFilesZip
                    sItem = oSettings.FilesZIP(i)
                    If Directory.Exists(sItem) Then
                        If oSettings.IncPastaZip Then
                            ' With IncPastaZip on, the full source path becomes the folder inside
                            ' the archive. Otherwise only the last segment is used, so "C:\Dados"
                            ' is stored as "Dados".
                            zip.AddDirectory(sItem, sItem)
                        Else
                            Dim sStr() As String = sItem.Split("\"c, "/"c)
                            zip.AddDirectory(sItem, sStr(sStr.Length - 1))
                        End If
                    ElseIf File.Exists(sItem) Then
                        If oSettings.IncPastaZip Then
                            zip.AddFile(sItem)
                        Else
                            ' An empty directory path in the archive puts the file at the archive
                            ' root.
                            zip.AddFile(sItem, "")
                        End If
                    Else
                        ' Same wildcard split as the FTP list: the last segment is the pattern and
                        ' the rest is the folder. A missing folder throws into the Catch.
                        Dim sStr() As String = sItem.Split("\"c, "/"c)
                        Dim sFicheiro As String = sStr(sStr.Length - 1)
                        If oSettings.IncPastaZip Then
                            zip.AddFiles(Directory.GetFiles(sItem.Substring(0, sItem.Length - (sFicheiro.Length + 1)), sFicheiro))
                        Else
                            ' False and "" put every matched file at the archive root, dropping
                            ' its source folders.
                            zip.AddFiles(Directory.GetFiles(sItem.Substring(0, sItem.Length - (sFicheiro.Length + 1)), sFicheiro), False, "")
                        End If
                    End If
                Next i

                If m_bInfoReduzida = False Then
                    ' Entries are listed before Save, so they already appear in the message if
                    ' saving then fails.
                    For Each sItem In zip.EntryFileNames
                        m_Mensagem = m_Mensagem & vbCrLf & " + " & sItem
                    Next
                    m_Mensagem = m_Mensagem & vbCrLf & "-------------------------"
                End If
                m_Mensagem = m_Mensagem & vbCrLf & zip.EntryFileNames.Count.ToString & " Ficheiro(s) no ZIP"
                ' The archive is written only here, once all entries have been added. The Using
                ' block then disposes it.
                zip.Save(sFicheiroZIP)
            End Using
        Catch ex As Exception
            m_Mensagem = m_Mensagem & vbCrLf & "Erro enquanto compactava : " & ex.Message
            m_ErroGrave = True
            CriarZIP = False
        End Try

    End Function

End Class
End Namespace
