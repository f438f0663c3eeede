Namespace Base
    Public Class Cls2001Criptar

        Dim msKeyString As String
        Dim msText As String
        Dim msErro As String
        Dim mnValido As Short
        Dim mvarCodSeguranca As String

        Public Sub New()
            msText = ""
            msKeyString = ""
            mnValido = 3
            msErro = "Vazio"
        End Sub
        Public ReadOnly Property CodigoInterno() As Integer
            Get
                Return Val(mvarCodSeguranca)
            End Get

        End Property
        Public ReadOnly Property CodigoSeguranca() As String
            Get
                Dim nCodigo As Integer
                On Error GoTo tentaNovamente

                nCodigo = Int(Val(mvarCodSeguranca) * Val(Right(mvarCodSeguranca, 2))) Mod 100000

                Return Right(mvarCodSeguranca, 3) & "-" & nCodigo.ToString("000000")

tentaNovamente:
                ' estoura no Access:
                ' no firebird esta sendo apresentado o overflow
                nCodigo = Int(Val(mvarCodSeguranca) / 2 * Val(Right(mvarCodSeguranca, 2))) Mod 100000
                Return Right(mvarCodSeguranca, 3) & "-" & nCodigo.ToString("000000")
            End Get
        End Property

        Public ReadOnly Property Texto() As String
            Get
                Return msText
            End Get

        End Property
        Public ReadOnly Property Cripta() As String
            Get
                Return msText
            End Get

        End Property
        Public ReadOnly Property Erro() As String
            Get
                If mnValido > 0 Then
                    Return msErro
                Else
                    Return ""
                End If
            End Get

        End Property
        Public ReadOnly Property nErro() As Short
            Get
                Return mnValido

            End Get

        End Property
        Public ReadOnly Property Valido() As Boolean
            Get
                Valido = True
                If mnValido > 0 Then
                    Valido = False
                End If
            End Get

        End Property

        Public Sub DoEncrypta(ByRef stext As String, ByRef sKeyString As String)
            msKeyString = LCase(Trim(sKeyString))
            msText = Trim(stext)
            If (Len(msText) > 0) Then
                Initializa()
                Encrypta()
                FazTexto()
                mnValido = 0
            Else
                mnValido = 1
                msErro = "Texto a encriptar vazio"
            End If

        End Sub
        Public Sub DoDescrypta(ByRef stext As String, ByRef sKeyString As String)
            msText = stext
            msKeyString = LCase(Trim(sKeyString))
            If (Len(msText) > 0) Then
                Initializa()
                DesFazTexto()
                Descrypta()
            Else
                mnValido = 1
                msErro = "Texto a encriptar vazio"
            End If

        End Sub
        Private Sub Encrypta()
            Dim nSum As Integer
            Dim i, o, j, np As Integer
            Dim nOffset As Short
            Dim nCode As Short
            Dim sc As String
            Dim nSoma As Integer = 0


            For np = 1 To Len(msText)
                nSoma += (Asc(Mid(msText, np, 1)) * np)

            Next

            If Len(msText) > 0 Then
                msText = msText & StrLen(nSoma, 6)

                mvarCodSeguranca = nSoma.ToString("000000")

            Else
                mvarCodSeguranca = "000000"

            End If

            i = 1
            j = Len(msText)
            Do While i < j
                sc = Mid(msText, i, 1)
                Mid(msText, i, 1) = Mid(msText, j, 1)
                Mid(msText, j, 1) = sc
                i = i + 2
                j = j - 2
            Loop
            For i = 1 To Len(msText)

                nCode = Asc(Mid(msText, i, 1))

                nOffset = Int((Rnd * 7))    ' numero aleatorio entre 0 e 6 incluindo-os
                nSum = 40
                Do While nOffset > 0
                    nSum = nSum + Int(Rnd * 7)
                    nOffset = nOffset - 1
                Loop
                nOffset = Int(nSum + (Rnd * 178))

                Mid(msText, i, 1) = Chr(nCode Xor nOffset)
            Next i
        End Sub
        Private Sub Descrypta()
            'Input:  encrypted passed back from Encrypt()
            '                keystring must match Encrypt's
            'Output: unencrypted text
            ' para manter a compatibilidade com o codigo vb3
            Dim nSum As Integer
            Dim i, j, nnSoma As Integer
            Dim nOffset As Short
            Dim nCode As Short
            Dim sc, sPreValor, sValor As String

            For i = 1 To Len(msText)

                nCode = Asc(Mid(msText, i, 1))
                nOffset = Int((Rnd * 7))    ' numero aleatorio entre 0 e 6 incluindo-os
                nSum = 40
                Do While nOffset > 0
                    nSum = nSum + Int(Rnd * 7)
                    nOffset = nOffset - 1
                Loop
                nOffset = Int(nSum + (Rnd * 178))

                Mid(msText, i, 1) = Chr(nCode Xor nOffset)
            Next i
            i = 1
            j = Len(msText)
            Do While i < j
                sc = Mid(msText, i, 1)
                Mid(msText, i, 1) = Mid(msText, j, 1)
                Mid(msText, j, 1) = sc
                i = i + 2
                j = j - 2
            Loop

            If Len(msText) > 6 Then
                sPreValor = Mid(msText, Len(msText) - 5, 6)
                msText = Mid(msText, 1, Len(msText) - 6)
                nnSoma = 0
                For j = 1 To Len(msText)
                    nnSoma = nnSoma + (Asc(Mid(msText, j, 1)) * j)
                Next
                If Val(sPreValor) = nnSoma Then
                    mnValido = 0
                    msErro = ""

                    mvarCodSeguranca = nnSoma.ToString("000000")

                Else
                    sValor = nnSoma
                    If sPreValor = Mid(sValor, 1, Len(sPreValor)) Then
                        mnValido = 0
                        msErro = ""

                        mvarCodSeguranca = Val(sPreValor).ToString("000000")

                    Else
                        mnValido = 2
                        msErro = "[Inválido]"
                        mvarCodSeguranca = "000000"
                    End If
                End If
            Else
                If Len(msText) = 0 Then
                    sPreValor = ""
                    mnValido = 0
                    msErro = ""
                    mvarCodSeguranca = "000000"
                Else
                    sPreValor = ""
                    mnValido = 4
                    msErro = "Texto de encriptação curto"
                    mvarCodSeguranca = "000000"
                End If
            End If
        End Sub

        Private Sub FazTexto()
            ' cada byte é composto de 8 bits
            ' vamos rearrumar para que a sequencia seja melhor representada fora do universo de byte
            ' em vez de usarmos 3 bytes para representar 2 bytes onde  os dois bytes a mais obedecem o padrão 01xxxxxx 01yyyyyy 01zzzzzz
            ' possuimos somente 6 bits de cada byte válido.
            ' temos então 3 bytes 11xxxxxx 11yyyyyy 11zzzzzz
            ' separando os 2 bits mais significativos, mas o valor é o mesmo
            ' cada encriptação é composta de 3 bytes + 1 bytes
            ' para 2 bytes são necessarios 3 bytes, formasdo 3 bytes para cada 3 bytes reais
            ' cada bytes de um 1010 10XX
            ' o cliente vai apresentar a media de 2 2/3 bytes de sua string para cada byte de senha enviada
            ' observações (07/06/03)
            ' Ficamos com a segunda parte mais pesada nas otimizações, pois onde normalmente há vários usuários somente a primeira vez
            ' é apresentada a lentidão

            Dim bin, binanterior As Short
            Dim i, nTam, enc As Integer
            Dim nTamaior As Integer

            nTam = Len(msText)

            ' começamos realizando uma melhor distribuição de bytes com flags e 2 bits como zero
            ' contendo na verdade 3 bytes para cada 2 bytes da string real
            nTamaior = nTam + (nTam + 2) \ 3

            Dim sMsg1 As String
            sMsg1 = Space(nTamaior)
            enc = 0

            For i = 1 To nTam
                bin = Asc(Mid(msText, i, 1))

                '2 bits zeros e 6 bits reais da string = 0xxxxxxx
                ' passamos para um byte entre 10xxxxxx
                enc += 1
                Mid(sMsg1, enc, 1) = Chr((bin And 63) + 59)
                Select Case i Mod 3
                    Case 1
                        ' somente a cada 9 bits juntamos 2 bytes
                        ' 2 bits de 3 bytes
                        binanterior = binanterior Or ((bin \ 64) * 16)

                    Case 2
                        ' somente a cada 9 bits juntamos 2 bytes
                        ' 2 bits de 3 bytes
                        binanterior = binanterior Or ((bin \ 64) * 4)

                    Case 0
                        ' somente a cada 9 bits juntamos 2 bytes
                        ' 2 bits de 3 bytes
                        binanterior = binanterior Or (bin \ 64)
                        'e somente depois apresentado
                        '2 bits restantes de cada [2 bytes] (3 bytes originais)
                        enc += 1
                        Mid(sMsg1, enc, 1) = Chr(binanterior + 59)
                        binanterior = 0

                End Select
            Next i

            If nTam Mod 3 <> 0 Then
                enc += 1
                Mid(sMsg1, enc, 1) = Chr(binanterior + 59)
            End If

            msText = sMsg1
            Dim l, v As Integer
            Dim sc As String

            l = 1
            v = Len(msText)
            Do While l < v
                sc = Mid(msText, l, 1)
                Mid(msText, l, 1) = Mid(msText, v, 1)
                Mid(msText, v, 1) = sc
                l = l + 1
                v = v - 1
            Loop

        End Sub
        Private Sub DesFazTexto()
            Dim l, v As Integer
            Dim bin, binanterior, nBits As Short
            Dim sc As String
            Dim i, j, ni As Integer

            On Error GoTo TrataErro

            l = 1
            v = Len(msText)
            Do While l < v
                sc = Mid(msText, l, 1)
                Mid(msText, l, 1) = Mid(msText, v, 1)
                Mid(msText, v, 1) = sc
                l = l + 1
                v = v - 1
            Loop

            ' --------------- transformando o byte recebido (sem o mais significativo
            ' acertando [empacotando] o tamanho da constante para que os proximos bytes não sejam necessarios

            Dim nTam As Integer
            Dim nTamanho As Integer
            Dim sMsg2 As String
            nTam = Len(msText)
            nTamanho = (nTam - 1) - ((nTam - 1) \ 4)

            sMsg2 = Space(nTamanho)

            ni = 0

            For i = 1 To nTamanho
                j = j + 1
                bin = Asc(Mid(msText, j, 1)) - 59
                Select Case i Mod 3
                    Case 1
                        ni = ni + 4
                        If ni > nTam Then
                            ni = nTam
                        End If
                        binanterior = Asc(Mid(msText, ni, 1)) - 59
                        nBits = ((binanterior \ 16) And &H3) * 64

                    Case 2
                        nBits = ((binanterior \ 4) And &H3) * 64

                    Case 0
                        nBits = (binanterior And &H3) * 64
                        j = j + 1
                End Select
                Mid(sMsg2, i, 1) = Chr(bin Or nBits)
            Next i
            msText = sMsg2

            Exit Sub

TrataErro:
            mnValido = 5
            msErro = "Encriptação inválida"
            Exit Sub
        End Sub
        Private Sub Initializa()
            Dim i As Short
            Randomize(Rnd(-1))
            For i = 1 To Len(msKeyString)
                Randomize(Rnd(-Rnd() * Asc(Mid(msKeyString, i, 1))))
            Next i
        End Sub
        Private Function StrLen(ByRef lNum As Integer, ByRef nChar As Short) As String
            Dim i As Integer
            Dim sNom As String
            sNom = Trim(Str(lNum))
            If Len(sNom) < nChar Then
                sNom = Space(nChar - Len(sNom)) & sNom
            End If
            sNom = Mid(sNom, 1, nChar)
            StrLen = sNom

        End Function

    End Class
End Namespace
