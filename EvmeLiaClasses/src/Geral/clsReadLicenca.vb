Imports System.IO

Namespace Geral
    Public Class clsReadLicenca
        'Propriedades necessárias
        Private mvarFicheiro As String
        Private mvarNumApp As Short
        Private mvarHaspID As String
        Private mvarEmpresa As String
        Private mvarNIF As String
        Private mvarNSerie As String
        Private mvarDataLimite As Date
        Private mvarDataSubscricao As Date
        Private mvarMotorTipo As Short
        Private mvarLicencaTipo As Short
        Private mvarFichaTipo As Short
        Private mvarNumeroPostos As Short
        Private mvarCodigo As String
        Private mvarErro As Short
        Private mvarMensagem As String
        Private mvarHASPMachineID As String
        Private mvarvalida As Boolean
        Private mvarLicencaExiste As Boolean
        ''' <summary>
        ''' OpenLicenca sets this when the licence file is missing; the getters of DataSubscricao,
        ''' NSerie, TaxId and Empresa then ignore their stored values.
        ''' </summary>
        Private mvarFreewareVersion As Boolean

        Public Property FreewareVersion() As Boolean
            Get
                Return mvarFreewareVersion
            End Get
            Set(ByVal value As Boolean)
                mvarFreewareVersion = value
            End Set
        End Property
        Public Property LicencaExiste() As Boolean
            Get
                LicencaExiste = mvarLicencaExiste
            End Get
            Set(ByVal value As Boolean)
                mvarLicencaExiste = value
            End Set
        End Property
        Public Property Valida() As Boolean
            Get
                Valida = mvarvalida
            End Get
            Set(ByVal value As Boolean)
                mvarvalida = value
            End Set
        End Property

        ''' <summary>
        ''' True when the licence's HaspID matches the machine ID given to OpenLicenca and the
        ''' licence decoded fully, or in freeware mode regardless of IDs.
        ''' </summary>
        ReadOnly Property Autorizada As Boolean
            Get
                Return (HaspID = HaspMachineID And Valida) Or FreewareVersion
            End Get
        End Property

        Public Property Mensagem() As String
            Get
                Mensagem = mvarMensagem
            End Get
            Set(ByVal value As String)
                mvarMensagem = value
            End Set
        End Property
        Public Property Erro() As Short
            Get
                Erro = mvarErro
            End Get
            Set(ByVal value As Short)
                mvarErro = value
            End Set
        End Property
        Public Property Codigo() As String
            Get
                Codigo = mvarCodigo
            End Get
            Set(ByVal value As String)
                mvarCodigo = value
            End Set
        End Property
        Public Property NumeroPostos() As Short
            Get
                NumeroPostos = mvarNumeroPostos
            End Get
            Set(ByVal value As Short)
                mvarNumeroPostos = value
            End Set
        End Property
        Public Property FichaTipo() As Short
            Get
                FichaTipo = mvarFichaTipo
            End Get
            Set(ByVal value As Short)
                mvarFichaTipo = value
            End Set
        End Property
        Public Property LicencaTipo() As Short
            Get
                LicencaTipo = mvarLicencaTipo
            End Get
            Set(ByVal value As Short)
                mvarLicencaTipo = value
            End Set
        End Property
        Public Property MotorTipo() As Short
            Get
                MotorTipo = mvarMotorTipo
            End Get
            Set(ByVal value As Short)
                mvarMotorTipo = value
            End Set
        End Property
        Public Property DataSubscricao() As Date
            Get
                ' In freeware mode a fixed date is returned instead of the value read from the
                ' file.
                If FreewareVersion Then
                    Return DateSerial(2025, 12, 31)
                Else
                    Return mvarDataSubscricao
                End If
            End Get
            Set(ByVal value As Date)
                mvarDataSubscricao = value
            End Set
        End Property
        Public Property DataLimite() As Date
            Get
                DataLimite = mvarDataLimite
            End Get
            Set(ByVal value As Date)
                mvarDataLimite = value
            End Set
        End Property
        Public Property NSerie() As String
            Get
                If FreewareVersion Then
                    Return "(FREEWARE)"
                Else
                    Return mvarNSerie
                End If
            End Get
            Set(ByVal value As String)
                mvarNSerie = value
            End Set
        End Property
        Public Property TaxId() As String
            Get
                ' In freeware mode an empty string is returned instead of the value read from the
                ' file.
                If FreewareVersion Then
                    Return ""
                Else
                    Return mvarNIF
                End If
            End Get
            Set(ByVal value As String)
                mvarNIF = value
            End Set
        End Property
        Public Property Empresa() As String
            Get
                If FreewareVersion Then
                    Return "Cyraren - Sistemas de Informação Lda"                  'Valor fixo para não permitir copias
                Else
                    Return mvarEmpresa
                End If
            End Get
            Set(ByVal value As String)
                mvarEmpresa = value
            End Set
        End Property
        Public Property HaspID() As String
            Get
                Return mvarHaspID
            End Get
            Set(ByVal sValue As String)
                mvarHaspID = sValue
            End Set
        End Property
        Public Property HaspMachineID As String
            Get
                Return mvarHASPMachineID
            End Get
            Set(value As String)
                mvarHASPMachineID = value
            End Set
        End Property
        Public Property NumApp() As Short
            Get
                NumApp = mvarNumApp
            End Get
            Set(ByVal Value As Short)
                mvarNumApp = Value
            End Set
        End Property
        Public Property Ficheiro() As String
            Get
                Return mvarFicheiro
            End Get
            Set(ByVal sValue As String)
                mvarFicheiro = sValue
            End Set
        End Property
        ''' <summary>
        ''' Resets every field to its default, so each OpenLicenca call starts clean; sFicheiro
        ''' becomes Ficheiro and MachineID becomes HaspMachineID.
        ''' </summary>
        Private Sub IniciarClasse(sFicheiro As String, MachineID As String)

            mvarErro = 0
            mvarMensagem = ""
            mvarDataLimite = DateSerial(1900, 1, 1)
            mvarDataSubscricao = DateSerial(2025, 12, 31)
            mvarMotorTipo = 0
            mvarNumApp = 0
            mvarCodigo = ""
            mvarEmpresa = ""
            mvarFichaTipo = 0
            mvarFicheiro = sFicheiro
            mvarLicencaTipo = 2
            mvarHaspID = ""
            mvarHASPMachineID = MachineID
            mvarvalida = False
            mvarFreewareVersion = False
            mvarLicencaExiste = False
        End Sub
        ''' <summary>
        ''' Without arguments, Ficheiro defaults to the application folder.
        ''' </summary>
        Public Sub New()
            IniciarClasse(My.Application.Info.DirectoryPath, "")
        End Sub
        Public Sub New(sPastaLicenca As String)
            IniciarClasse(sPastaLicenca, "")
        End Sub
        Public Sub New(sPastaLicenca As String, MachineID As String)
            IniciarClasse(sPastaLicenca, MachineID)
        End Sub

        Public Function OpenLicencabackup(sPath As String, CurrenteHaspID As String) As Boolean
            mvarvalida = False
            mvarFreewareVersion = False
            mvarLicencaExiste = False

            sPath = MyFunc.CvPasta(sPath)
            OpenLicencabackup = OpenLicenca(8, sPath & "Licenca.txt", CurrenteHaspID)

        End Function
        Public Function OpenLicenca(iNumApp As Short, sFile As String, MachineID As String) As Boolean
            Dim x(6) As String
            Dim sLinha As String
            Dim iLinha As Short
            Dim iCampo As Short
            Dim sNomeFich As String
            Dim sChave As String
            Dim cript As New Base.Cls2001Criptar
            Dim sChaveNlinhas As String
            Dim sTexto As String
            Dim cmprimento As Short
            Dim bBody As Boolean = False

            ' Any runtime error from here on jumps to Erro_Leitura, which closes the file and
            ' returns False.
            On Error GoTo Erro_Leitura

            IniciarClasse(sFile, MachineID)
            mvarNumApp = iNumApp

            If Len(sFile.Trim) <> 0 Then
                sNomeFich = sFile
            Else
                sNomeFich = mvarFicheiro
            End If

            mvarLicencaExiste = File.Exists(sNomeFich)
            If mvarLicencaExiste = False Then
                'Pode não existir a licença então é versão freeware
                mvarFreewareVersion = True
                Mensagem = "Ficheiro " & sNomeFich & " não existe"

                ' Returns True with Valida still False, so only FreewareVersion marks this case.
                Return True
            End If

            iLinha = 0
            ' File number 1 is used; FileClose without arguments later closes every file opened
            ' this way.
            FileOpen(1, sNomeFich, OpenMode.Input)
            Do Until EOF(1)
                sLinha = LineInput(1)
                ' Lines of one character or less and lines starting with # are skipped. From the
                ' other lines the first three characters are dropped and the rest is trimmed; the
                ' seven spaces of padding keep Mid valid on short lines. Only the first six such
                ' lines are kept, in x(1) to x(6), and x(0) stays unused.
                If sLinha.Length > 1 AndAlso Not sLinha.Substring(0, 1) = "#" Then 'Não considerar linhas começadas por #
                    iLinha += 1
                    If iLinha <= 6 Then
                        x(iLinha) = Trim(Mid(sLinha & Space(7), 4))
                    End If
                End If

            Loop
            ' Marks that the whole file was read; Erro_Leitura uses this flag to choose its
            ' message.
            bBody = True

            'Está correcta a quantidade de linhas 
            If iLinha < 6 Or iLinha > 6 Then
                mvarErro = 99
                GoTo Fim
            End If

            'Vamos validar os códigos
            sChave = "L" & (mvarNumApp + 6).ToString("00")
            cript.DoDescrypta(x(6), sChave)
            If cript.Valido = False Then
                mvarErro = 61
                GoTo Fim
            End If

            sChaveNlinhas = Microsoft.VisualBasic.Left(cript.Texto, 14)
            'Codigos da ficha de Portugal
            iCampo = 1
            ' The field key is L, then NumApp+iCampo in two digits, then the prefix; for NumApp 8
            ' the first field uses L09 followed by the prefix.
            sChave = "L" & (mvarNumApp + iCampo).ToString("00") & sChaveNlinhas
            cript.DoDescrypta(x(iCampo), sChave)
            If cript.Valido = False Then
                mvarErro = 11
                GoTo Fim
            End If

            sTexto = cript.Texto
            ' Every field uses the same decrypted layout: characters 1-14 repeat the prefix, 15-16
            ' hold the field number, 18-19 hold the value length and the value starts at character
            ' 20. Character 17 is not checked. For example, a length of 05 takes characters 20 to
            ' 24.
            If sChaveNlinhas = Microsoft.VisualBasic.Left(sTexto, 14) And Val(Mid(sTexto, 15, 2)) = iCampo Then
                cmprimento = Val(Mid(sTexto, 18, 2))
                ' Set through the property, whose getter hides this value only in freeware mode,
                ' which is off on this path.
                Empresa = Mid(sTexto, 20, cmprimento)

            Else
                mvarErro = 12
                GoTo Fim
            End If

            iCampo = 2
            sChave = "L" & (mvarNumApp + iCampo).ToString("00") & sChaveNlinhas
            cript.DoDescrypta(x(iCampo), sChave)
            If cript.Valido = False Then
                mvarErro = 21
                GoTo Fim
            End If
            sTexto = cript.Texto
            If sChaveNlinhas = Microsoft.VisualBasic.Left(sTexto, 14) And Val(Mid(sTexto, 15, 2)) = iCampo Then
                cmprimento = Val(Mid(sTexto, 18, 2))
                TaxId = Mid(sTexto, 20, cmprimento)
            Else
                mvarErro = 22
                GoTo Fim
            End If
            iCampo = 3
            sChave = "L" & (mvarNumApp + iCampo).ToString("00") & sChaveNlinhas
            cript.DoDescrypta(x(iCampo), sChave)
            If cript.Valido = False Then
                mvarErro = 31
                GoTo Fim
            End If
            sTexto = cript.Texto
            If sChaveNlinhas = Microsoft.VisualBasic.Left(sTexto, 14) And Val(Mid(sTexto, 15, 2)) = iCampo Then
                cmprimento = Val(Mid(sTexto, 18, 2))
                NSerie = Mid(sTexto, 20, cmprimento)
            Else
                mvarErro = 32
                GoTo Fim
            End If
            iCampo = 4
            sChave = "L" & (mvarNumApp + iCampo).ToString("00") & sChaveNlinhas
            cript.DoDescrypta(x(iCampo), sChave)
            If cript.Valido = False Then
                mvarErro = 41
                GoTo Fim
            End If
            sTexto = cript.Texto
            If sChaveNlinhas = Microsoft.VisualBasic.Left(sTexto, 14) And Val(Mid(sTexto, 15, 2)) = iCampo Then
                cmprimento = Val(Mid(sTexto, 18, 2))

                HaspID = Mid(sTexto, 20, cmprimento)

            Else
                mvarErro = 42
                GoTo Fim
            End If
            iCampo = 5
            sChave = "L" & (mvarNumApp + iCampo).ToString("00") & sChaveNlinhas
            cript.DoDescrypta(x(iCampo), sChave)
            If cript.Valido = False Then
                mvarErro = 51
                GoTo Fim
            End If
            sTexto = cript.Texto
            If sChaveNlinhas = Microsoft.VisualBasic.Left(sTexto, 14) And Val(Mid(sTexto, 15, 2)) = iCampo Then
                cmprimento = Val(Mid(sTexto, 18, 2))
                ' Field 5 packs several values into one string at fixed positions.
                sChave = Mid(sTexto, 20, cmprimento)
                ' Characters 1-10 and 11-20 are two 10-character dates. Then come two digits each
                ' for FichaTipo, MotorTipo and NumeroPostos, and one digit for LicencaTipo at
                ' position 27. The rest from 28 on is Codigo; for example, a length of 35 leaves 8
                ' characters.
                DataSubscricao = Rotinas.UtilityFunctions.CVTextoData(Mid(sChave, 1, 10))
                DataLimite = Rotinas.UtilityFunctions.CVTextoData(Mid(sChave, 11, 10))
                FichaTipo = Val(Mid(sChave, 21, 2))         '1-Formulario tipo A4, '2-Mapa fiscal Topnet
                MotorTipo = Val(Mid(sChave, 23, 2))
                NumeroPostos = Val(Mid(sChave, 25, 2))
                LicencaTipo = Val(Mid(sChave, 27, 1))       '1-Demonstração ; 2- Completa
                Codigo = Mid(sChave, 28, cmprimento - 27)

                ' Valida becomes True only after all five fields have passed.
                mvarvalida = True
            Else
                mvarErro = 52
                GoTo Fim
            End If

Fim:
            FileClose()
            ' Any nonzero code builds the message with the code padded to three digits; for
            ' example, 12 gives Erro Nº 012.
            If mvarErro Then
                'erro encontrado
                mvarMensagem = "Erro Nº " & mvarErro.ToString("000") & " - Ficheiro Inválido..."
            End If
            ' Returns Valida, which stays False whenever an error code was set.
            OpenLicenca = mvarvalida
            Exit Function

Erro_Leitura:
            mvarErro = -1
            FileClose()
            ' bBody is set only after the read loop ends. So an error while opening the file or
            ' reading its lines reports that the file could not be opened, and a later error
            ' reports the runtime description.
            If bBody Then
                mvarMensagem = "Leitura da Licença: " & Err.Description
            Else
                mvarMensagem = "Não foi possível abrir o ficheiro: " & sNomeFich
            End If
            Return False
        End Function
        ''' <summary>
        ''' Returns False only when the licence is valid or freeware and either the current time is
        ''' past DataSubscricao or Autorizada is False.
        ''' </summary>
        Public Function PodeSerUsada() As Boolean
            PodeSerUsada = True

            'Vamos verificar se é freeware ou se foi instalada como demo ou se a data de susbcrição terminou ou se as licenças 
            'foram passadas para outra máquina
            If (Valida Or FreewareVersion) AndAlso _
            (Now > DataSubscricao Or Not Autorizada) Then
                PodeSerUsada = False
            End If

        End Function

    End Class
End Namespace
