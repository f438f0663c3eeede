' Holds a list of copy configurations kept in one folder. Cfg.txt has one line per configuration,
' and ClsConfigCopy reads and saves each configuration in its own Copy file. A load must run
' first, because it records the folder that GuardarConfiguracao later writes to. Entries are
' reached through the 1-based default property, while AddConfiguracao takes a 0-based index. Error
' text from an entry that fails, or from an exception, is copied into Mensagem.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Geral
    Public Class ClsMultiCfg
        ''' <summary>
        ''' Backing array; only the first m_nCfg slots count as configurations.
        ''' </summary>
        Private m_Lista() As ClsConfigCopy
        Private m_nCfg As Integer
        Private m_HaspID As String
        Private m_bFreeWare As Boolean
        Private m_Mensagem As String
        ''' <summary>
        ''' Folder with a trailing separator, set by LerConfiguracoes and reused when saving.
        ''' </summary>
        Private m_PastaCfg As String

        Public Sub New(sHaspID As String)
            m_nCfg = 0
            m_Lista = Nothing
            m_HaspID = sHaspID
        End Sub
        ReadOnly Property UsoFreeware As Boolean
            Get
                Return m_bFreeWare
            End Get
        End Property
        ReadOnly Property RowCount As Integer
            Get
                Return m_nCfg
            End Get
        End Property
        ''' <summary>
        ''' The index is 1-based, so item 1 is m_Lista(0).
        ''' </summary>
        Default Property CfgLinha(Indice As Integer) As ClsConfigCopy
            Get
                Return m_Lista(Indice - 1)
            End Get
            Set(value As ClsConfigCopy)
                m_Lista(Indice - 1) = value
            End Set
        End Property
        Property Mensagem() As String
            Get
                Return m_Mensagem
            End Get
            Set(value As String)
                m_Mensagem = value
            End Set
        End Property

        Public Function CarregarConfiguracao(bFreeWare As Boolean, bProcessar As Boolean) As Boolean
            ' Normalises the application folder with CvPasta; the other overload passes its folder
            ' unchanged, so that folder must already end with a backslash.
            Return LerConfiguracoes(bFreeWare, bProcessar, MyFunc.CvPasta(My.Application.Info.DirectoryPath))
        End Function
        Public Function CarregarConfiguracao(bFreeWare As Boolean, bProcessar As Boolean, sPastaFile As String) As Boolean
            Return LerConfiguracoes(bFreeWare, bProcessar, sPastaFile)
        End Function
        Private Function LerConfiguracoes(bFreeWare As Boolean, bProcessar As Boolean, sPastaCfg As String) As Boolean
            Dim fs As FileStream = Nothing
            Dim r As StreamReader = Nothing
            Dim sLinha As String
            Dim sFicheiroCopy As String
            Dim sFichCfg As String
            Dim bRet = True

            ' Paths are built by plain concatenation, so sPastaCfg needs a trailing separator.
            sFichCfg = sPastaCfg & "Cfg.txt"
            m_PastaCfg = sPastaCfg

            Try
                m_nCfg = 0
                m_bFreeWare = bFreeWare
                If File.Exists(sFichCfg) Then
                    fs = New FileStream(sFichCfg, FileMode.Open, FileAccess.Read, FileShare.Read)
                    r = New StreamReader(fs, System.Text.Encoding.Default)
                    r.BaseStream.Seek(0, SeekOrigin.Begin)
                    ' The text of each Cfg.txt line is not used; a line only adds one
                    ' configuration. Reading stops after the first entry that fails to load, and
                    ' that entry stays counted in m_nCfg.
                    Do While r.Peek() > -1 And bRet
                        sLinha = r.ReadLine
                        m_nCfg += 1
                        ReDim Preserve m_Lista(m_nCfg - 1)
                        If m_nCfg = 1 Then
                            sFicheiroCopy = m_PastaCfg & "Copy.txt"
                        Else
                            sFicheiroCopy = m_PastaCfg & "Copy" & (m_nCfg - 1).ToString & ".txt"
                        End If
                        m_Lista(m_nCfg - 1) = New ClsConfigCopy(m_HaspID)
                        If Not m_Lista(m_nCfg - 1).LoadConfiguracao(bFreeWare, bProcessar, sFicheiroCopy) Then
                            bRet = False
                            m_Mensagem = m_Lista(m_nCfg - 1).Mensagem
                        End If
                    Loop
                    fs.Close()
                End If
                ' With no Cfg.txt, or an empty one, a single configuration is loaded from Copy.txt
                ' and its result is ignored, so the load still reports success.
                If m_nCfg = 0 And bRet Then
                    sFicheiroCopy = m_PastaCfg & "Copy.txt"
                    m_nCfg = 1
                    ReDim m_Lista(m_nCfg - 1)
                    m_Lista(m_nCfg - 1) = New ClsConfigCopy(m_HaspID)
                    m_Lista(m_nCfg - 1).LoadConfiguracao(m_bFreeWare, bProcessar, sFicheiroCopy)
                    bRet = True
                End If
            Catch ex As Exception
                bRet = False
                m_Mensagem = "carregar configuração: " & ex.Message
                If fs IsNot Nothing Then fs.Close()
            End Try
            Return bRet
        End Function
        Public Function GuardarConfiguracao() As Boolean
            Dim fich As StreamWriter = Nothing
            Dim sPastaCfg As String
            Dim bRet As Boolean
            Dim i As Integer

            If m_nCfg < 1 Then
                bRet = False
                m_Mensagem = "Não existe nenhuma configuração para gravar"
            Else
                sPastaCfg = m_PastaCfg & "Cfg.txt"
                fich = New StreamWriter(sPastaCfg, False, System.Text.Encoding.Unicode)
                ' Stops at the first configuration that fails to save, so the titles written
                ' before it remain in Cfg.txt. Cfg.txt is closed even when a save throws.
                Try
                    For i = 0 To m_nCfg - 1
                        fich.WriteLine(m_Lista(i).Titulo)
                        ' Uses the same naming as loading: index 0 saves to Copy.txt and index 2
                        ' to Copy2.txt.
                        sPastaCfg = m_PastaCfg & "\Copy" & IIf(i = 0, "", i.ToString) & ".txt"
                        bRet = m_Lista(i).GravarConfiguracao(sPastaCfg)
                        If Not bRet Then
                            m_Mensagem = m_Lista(i).Mensagem
                            Exit For
                        End If
                    Next i
                Finally
                    fich.Close()
                End Try
            End If
            Return bRet
        End Function

        ''' <summary>
        ''' iActual is a 0-based index into m_Lista. The new entry is appended at the end, filled by
        ''' Clonar from that entry, and Clonar's result is returned.
        ''' </summary>
        Public Function AddConfiguracao(iActual As Integer) As Boolean
            Dim CopyActual As ClsConfigCopy

            CopyActual = m_Lista(iActual)
            m_nCfg += 1
            ReDim Preserve m_Lista(m_nCfg - 1)
            m_Lista(m_nCfg - 1) = New ClsConfigCopy(m_HaspID)
            Return m_Lista(m_nCfg - 1).Clonar(m_Lista(iActual))

        End Function
        ''' <summary>
        ''' Copies an object graph by serializing it with BinaryFormatter into memory and reading it
        ''' back, so T and everything it references must be serializable.
        ''' </summary>
        Public Function DeepClone(Of T)(obj As T) As T
            Using ms As New MemoryStream()
                Dim formatter As New BinaryFormatter()
                formatter.Serialize(ms, obj)
                ms.Position = 0

                Return CType(formatter.Deserialize(ms), T)
            End Using
        End Function
        ''' <summary>
        ''' Indice is 1-based; a value out of range returns False and changes nothing.
        ''' </summary>
        Public Function DelConfiguracao(Indice As Integer) As Boolean
            Dim i As Integer

            If Indice <= 0 Or Indice > m_nCfg Then
                DelConfiguracao = False
            Else
                ' Later entries shift down one slot; for example, with 3 entries, deleting entry 2
                ' moves entry 3 into slot 1 and leaves a count of 2.
                For i = Indice - 1 To m_nCfg - 2
                    m_Lista(i) = m_Lista(i + 1)
                Next
                m_nCfg -= 1
                ReDim Preserve m_Lista(m_nCfg)
                DelConfiguracao = True

            End If
        End Function

    End Class
End Namespace
