' Builds a list of source files from the copy settings and copies them into one destination
' folder, optionally only when the source is newer. It also deletes files older than a day limit
' from the cleanup folders. DoCopyFiles fills m_ListaFiles and m_Counter and then calls
' CopiarFicheiros, which reads both, so the list must be built first. Each public operation resets
' Mensagem and appends a report line by line. When reduced info is set, per-file report lines are
' left out.
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Rotinas
Imports System.IO

Namespace Operacoes
Public Class clsCopyFiles
    ''' <summary>
    ''' Listed source paths in slots 0 to m_Counter - 1; the array may hold a stale extra slot, so
    ''' m_Counter, not the array length, bounds the list.
    ''' </summary>
    Dim m_ListaFiles() As String
    ''' <summary>
    ''' Count of listed files, which is also the next free index.
    ''' </summary>
    Dim m_Counter As Integer
    Dim m_Mensagem As String
    Dim oSettings As ClsConfigCopy
    Dim m_ErroGrave As Boolean
    ''' <summary>
    ''' When True, only headers, skipped-file lines and totals go into Mensagem.
    ''' </summary>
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
        ReDim m_ListaFiles(0)
        oSettings = oCfg
        m_Mensagem = ""
        m_ErroGrave = False
        m_bInfoReduzida = oCfg.EmailOnlyResumo

    End Sub

    Public Function DoCopyFiles() As Boolean
        Dim sOrigem As String
        Dim sFicheiro As String
        Dim i As Integer
        DoCopyFiles = True
        m_Mensagem = "Copiar Ficheiros para > " & oSettings.PastaCopy
        If m_bInfoReduzida = False Then
            m_Mensagem = m_Mensagem & vbCrLf & "Lista de ficheiros:"
        End If

        ReDim m_ListaFiles(0)
        ' The upper bound of a one-slot array is 0, so counting starts at 0 and the first ReDim
        ' Preserve keeps the size at one slot for the first file.
        m_Counter = m_ListaFiles.GetUpperBound(0)

        ' An entry that cannot be listed (its folder is missing, or it has no folder) ends the copy
        ' with the reason in Mensagem.
        Try
            For i = 1 To oSettings.NumFilesCopy
                ' Each configured entry is read from index 1 up to NumFilesCopy, after placeholder
                ' substitution.
                sOrigem = UtilityFunctions.SubstituirVarBakups(oSettings.FilesCopy(i))

                ' Only files directly inside the folder are taken, not files in subfolders.
                If Directory.Exists(sOrigem) And File.Exists(sOrigem) = False Then
                    'É uma pasta 

                    'Se tiver ficheiros coloca-se a contar na lista:
                    For Each sFicheiro In Directory.GetFiles(sOrigem)
                        ReDim Preserve m_ListaFiles(m_Counter)
                        m_ListaFiles(m_Counter) = sFicheiro
                        m_Counter += 1
                    Next sFicheiro
                ElseIf Directory.Exists(sOrigem) = False And File.Exists(sOrigem) Then
                    'É um ficheiro:
                    ReDim Preserve m_ListaFiles(m_Counter)
                    m_ListaFiles(m_Counter) = sOrigem
                    m_Counter += 1
                Else
                    'Pasta possivelmente genérica, tem de separar a string do nome do ficheiro
                    Dim d = sOrigem.Split("\"c, "/"c)
                    ' The last path segment is used as the search pattern and the rest as the
                    ' folder. For example, "C:\bak\*.zip" searches "C:\bak" with the pattern
                    ' "*.zip".
                    Dim s As String = d(d.Length - 1)
                    'Se tiver ficheiros coloca-se a contar na lista:
                    For Each sFicheiro In Directory.GetFiles(sOrigem.Substring(0, sOrigem.Length - (s.Length + 1)), s)
                        ReDim Preserve m_ListaFiles(m_Counter)
                        m_ListaFiles(m_Counter) = sFicheiro
                        m_Counter += 1
                    Next sFicheiro

                End If
            Next i
        Catch ex As Exception
            m_Mensagem = m_Mensagem & vbCrLf & "   Falha ao obter a lista de ficheiros [" & sOrigem & "] -  " & ex.Message
            Return False
        End Try



        ' If nothing was listed, the method returns False without calling CopiarFicheiros.
        If m_Counter = 0 Then
            DoCopyFiles = False
            m_Mensagem = m_Mensagem & vbCrLf & "------------------------------" & vbCrLf & "Não havia ficheiros para copiar..."
            Exit Function
        Else
            DoCopyFiles = CopiarFicheiros()
        End If

    End Function


    Private Function CopiarFicheiros() As Boolean
        Dim sFicheiro As String
        Dim sFicheiroDestino As String
        Dim sPastaParaCopiar As String = oSettings.PastaCopy & "\"
        Dim CopiarFicheiro As Boolean
        Dim i As Integer
        Dim sPartes() As String = {}
        Dim lCountCpy As Long = 0

        CopiarFicheiros = True

        For i = 0 To m_Counter - 1
            ' Paths are expanded a second time before copying.
            sFicheiro = Classes.Rotinas.UtilityFunctions.SubstituirVarBakups(m_ListaFiles(i))
            sPartes = sFicheiro.Split("\"c, "/"c)
            ' The destination keeps only the file name, so any source folder structure is
            ' flattened into PastaCopy.
            sFicheiroDestino = sPastaParaCopiar & sPartes(sPartes.Length - 1)

            If oSettings.CpyDiferencial Then
                ' In differential mode a file is copied when the destination is missing or the
                ' source was written later. For example, a source written at 10:00 and a
                ' destination written at 09:00 means the file is copied. OrElse skips the date
                ' comparison when the destination does not exist.
                CopiarFicheiro = (File.Exists(sFicheiroDestino) = False) OrElse (File.GetLastWriteTime(sFicheiro) > File.GetLastWriteTime(sFicheiroDestino))
            Else
                CopiarFicheiro = True
            End If
            Try
                If CopiarFicheiro Then
                    FileCopy(sFicheiro, sFicheiroDestino)
                    If m_bInfoReduzida = False Then
                        m_Mensagem = m_Mensagem & vbCrLf & "   " & sFicheiro
                    End If
                    lCountCpy += 1
                Else
                    ' Skipped files are reported even in reduced mode.
                    m_Mensagem = m_Mensagem & vbCrLf & " (-)" & sFicheiro
                End If

            Catch ex As Exception
                m_Mensagem = m_Mensagem & vbCrLf & "   Falha ao copiar [" & sFicheiro & "] -  " & ex.Message
                ' A failed copy marks the result as False, but the loop goes on with the remaining
                ' files.
                CopiarFicheiros = False
            End Try

        Next i
        If m_bInfoReduzida = False Then
            m_Mensagem = m_Mensagem & vbCrLf & "-------------------------"
        End If
        ' lCountCpy counts only files actually copied, not skipped or failed ones.
        m_Mensagem = m_Mensagem & vbCrLf & "Copia de " & lCountCpy.ToString & " Ficheiro(s)"

    End Function

    Public Function DoLimpezaPastas() As Boolean
        Dim bSemErros As Boolean
        Dim colFiles() As String
        Dim sFicheiro As String
        Dim i As Integer
        Dim pasta As String = ""
        Dim lCount As Long = 0

        bSemErros = True
        m_Mensagem = "Limpeza de  Pastas: "
        For i = 1 To oSettings.NumDirLimpar
            pasta = oSettings.DirLimpar(i)
            ' Only files directly inside each folder are checked. This listing is not inside a
            ' Try, so an exception here leaves the method.
            colFiles = Directory.GetFiles(pasta)
            m_Mensagem = m_Mensagem & vbCrLf & pasta & " > " & colFiles.Length.ToString & " Ficheiro(s):"
            For Each sFicheiro In colFiles
                ' The file date is compared with the current time in days. For example, with nDias
                ' = 7, a file dated ten days ago is deleted and one dated three days ago is kept.
                If DateDiff(DateInterval.Day, FileDateTime(sFicheiro), Now) >= oSettings.nDias Then
                    Try
                        System.IO.File.Delete(sFicheiro)
                        If m_bInfoReduzida = False Then
                            m_Mensagem = m_Mensagem & vbCrLf & "  " & sFicheiro & " (Eliminado)"
                        End If
                        lCount += 1
                    Catch ex As Exception
                        If m_bInfoReduzida = False Then
                            m_Mensagem = m_Mensagem & vbCrLf & "  " & sFicheiro & " (ERRO:" & ex.Message & ")"
                        End If
                        bSemErros = False
                    End Try
                End If
            Next
            m_Mensagem = m_Mensagem & vbCrLf & "-------------------------"
            ' lCount is never reset between folders, so each folder's line shows the running total
            ' so far.
            m_Mensagem = m_Mensagem & vbCrLf & "Eliminados " & lCount.ToString & " Ficheiro(s)"
        Next
        ' The result is False if any deletion failed, even though the other files were still
        ' processed.
        DoLimpezaPastas = bSemErros

    End Function


End Class
End Namespace
