Imports System.Text

Namespace Base
Public Class cls0000Criptar
    'Variaveis privadas
    Private mvarChave As String
    Private mvarSaltoInicial As Integer
    Private mvarSaltoFinal As Integer
    Private mvarTexto As String
    Private mvarMsgErro As String
    Private mvarValido As Short
    Private mvarCodSeguranca As String

    Sub New()
        'defaults
        mvarTexto = "" 'Texto a encript/descript
        mvarChave = "" 'Chave
        mvarValido = 3 ' Iniclizado
        mvarMsgErro = "" 'sem erros

    End Sub

    Public ReadOnly Property CodigoSeguranca() As String
        Get
            Dim Soma As Integer

            Try
                Soma = CInt(Int(Val(mvarCodSeguranca) * Val(Right(mvarCodSeguranca, 2))) Mod 100000)
                CodigoSeguranca = Right(mvarCodSeguranca, 3) & "-" & Soma.ToString("000000")
            Catch ex As Exception
                Soma = CInt(Int(Val(mvarCodSeguranca) / 2 * Val(Right(mvarCodSeguranca, 2))) Mod 100000)
                CodigoSeguranca = Right(mvarCodSeguranca, 3) & "-" & Soma.ToString("000000")
            End Try
        End Get
    End Property

    Public ReadOnly Property Texto() As String
        Get
            Texto = mvarTexto
        End Get
    End Property

    Public ReadOnly Property Cripta() As String
        Get
            Cripta = mvarTexto
        End Get
    End Property

    Public ReadOnly Property MsgErro() As String
        Get
            Select Case mvarValido
                Case 0 'sem erros
                    mvarMsgErro = ""
                Case 1 'erro array vazio
                    mvarMsgErro = "Texto a encriptar vazio"
                Case 2 'erro codigo seguranca invalido
                    mvarMsgErro = "Código de Segurãnça inválido"
                Case 3 ' Default (iniciar)
                    mvarMsgErro = "Inicialização(vazio)"
                Case 5
                    mvarMsgErro = "Texto de encriptação curto < 6"
                Case 4
                    mvarMsgErro = "Encriptação inválida"
            End Select
            MsgErro = mvarMsgErro
        End Get
    End Property

    Public ReadOnly Property NumErro() As Short
        Get
            NumErro = mvarValido
        End Get
    End Property

    Public ReadOnly Property Valido() As Boolean
        Get
            Valido = (mvarValido = 0)
        End Get
    End Property

    Public ReadOnly Property Seguranca() As String
        Get
            Seguranca = "" 'Inicializacao
            Const ASCII_A = 65
            Const ASCII_U = 85
            Const sZerocript = "Z"
            Dim iIndex2, iIndex3, iIndex6, iIndex7, iIndex10 As Short
            'obtendo codigo de seguranca
            Dim sCodigo As String = CodigoSeguranca
            iIndex7 = Val(Mid(sCodigo, 5, 1))
            iIndex2 = Val(Mid(sCodigo, 1, 1)) + iIndex7
            iIndex3 = Val(Mid(sCodigo, 3, 1)) + iIndex7
            iIndex6 = Val(Mid(sCodigo, 6, 1)) + iIndex7
            iIndex10 = Val(Mid(sCodigo, 10, 1)) + iIndex7
            '
            'gerando codigo de seguranca alfa
            Mid(sCodigo, 1, 1) = Chr(ASCII_A + iIndex2)
            Mid(sCodigo, 3, 1) = Chr(ASCII_U - iIndex3)
            Mid(sCodigo, 6, 1) = Chr(ASCII_A + iIndex6)
            Mid(sCodigo, 10, 1) = Chr(ASCII_U - iIndex10)
            '
            'retornando
            Seguranca = Replace(sCodigo, "0", sZerocript)
        End Get
    End Property

    Public Sub DoEncrypta(ByRef stext As String, ByRef sKeyString As String)
        mvarChave = LCase(Trim(sKeyString)) 'chave com minusculas sem brancos nas extremidades
        mvarTexto = Trim(stext) 'texto sem brancos nas extremidades
        If Len(mvarTexto) > 0 Then
            Initializa()
            Encrypta()
            FazTexto()
            'retornando resposta
            mvarValido = 0
        Else
            'erro
            mvarValido = 1 'texto vazio
        End If
    End Sub

    Public Sub DoDescrypta(ByRef stext As String, ByRef sKeyString As String)
        mvarTexto = stext 'texto nao pode ter brancos nas extremidades (foi trimado)
        mvarChave = LCase(Trim(sKeyString))
        If Len(mvarTexto) > 0 Then
            Initializa()
            DesFazTexto()
            Descrypta()
        Else
            'erro
            mvarValido = 1 'texto vazio
            mvarMsgErro = "Texto a encriptar vazio" '"Texto vazio"
        End If

    End Sub


    '############################################################################################
    Private Sub Encrypta()
        'nesse metodo mvarTexto eh criptografado
        'antes da criptografia o texto recebe a chave no inicio e, depois,
        'o codigo de seguranca no inicio e no fim
        'as trocas de posicoes sao realizadas dos extremos para o centro do texto
        Me.mvarTexto = Me.mvarChave & Me.mvarTexto

        Dim cripta As Short
        Dim ai As Short

        'supostamente codigo maximo de 9 digitos = 999999999 
        Dim cod_seguranca As Integer
        cod_seguranca = 0

        Dim sx As String
        Dim x, y, k As Integer
        For x = 1 To Len(Me.mvarTexto)
            cod_seguranca = cod_seguranca + (Asc(Mid(Me.mvarTexto, x, 1)) * ((x Mod 13) + 1))
        Next

        If Len(Me.mvarTexto) > 0 Then
            Me.mvarCodSeguranca = cod_seguranca.ToString("000000000")
            'como resultado mvarTexto tera acrescido 18 caracteres 
            '(9 no inicio e 9 no final = codigo de seguranca = 0 a 999999999)
            Me.mvarTexto = cod_seguranca.ToString("000000000") & Me.mvarTexto & cod_seguranca.ToString("000000000")
        Else
            Me.mvarCodSeguranca = "000000000"
        End If

        'modifica conteudo da variavel msTexto trocando posicao dos digitos
        '(seguindo para o centro do texto)
        x = 1
        y = Len(Me.mvarTexto)
        Do While x < y
            sx = Mid(Me.mvarTexto, x, 1)
            Mid(Me.mvarTexto, x, 1) = Mid(Me.mvarTexto, y, 1)
            Mid(Me.mvarTexto, y, 1) = sx
            x = x + mvarSaltoInicial 'usa valor inicial como salto
            y = y - mvarSaltoInicial
        Loop

        'modifica conteudo da variavel msTexto trocando posicao dos caracteres
        '(seguindo para o centro do texto)
        x = 1
        y = Len(Me.mvarTexto)
        Do While x < y
            sx = Mid(Me.mvarTexto, x, 1)
            Mid(Me.mvarTexto, x, 1) = Mid(Me.mvarTexto, y, 1)
            Mid(Me.mvarTexto, y, 1) = sx
            x = x + mvarSaltoFinal 'usa valor final como salto
            y = y - mvarSaltoFinal
        Loop

        'modifica caracteres do texto
        For x = 1 To Len(Me.mvarTexto)
            cripta = Asc(Mid(Me.mvarTexto, x, 1))
            ai = CShort(Int(Rnd() * 7))
            k = 40
            While ai > 0
                k = CInt(k + Int(Rnd() * 7))
                ai = ai - 1
            End While
            ai = CShort(Int(k + Rnd() * 178))
            Mid(Me.mvarTexto, x, 1) = Chr(cripta Xor ai)
        Next


    End Sub

    Private Sub Descrypta()
        'nesse metodo mvarTexto eh descriptografado
        'O texto criptografado tem em seu inicio e em seu final o codigo de seguranca
        'A chave fica no INICIO do mvarTexto descriptografado, apos o codigo inicial

        'variaveis basicas
        Dim cripta As Short
        Dim ai As Short

        'variaveis auxiliares
        Dim sx As String
        Dim x, y, k, soma As Integer
        Dim sI As String = "" 'zera ponteiro para mvarTexto
        Dim sF As String = "" 'zera ponteiro para mvarTexto
        Dim sCodigoSeguranca As String = ""

        'modifica caracteres do texto
        'antes de desfazer, pois desfacamento eh last in first out
        For x = 1 To Len(Me.mvarTexto)
            cripta = Asc(Mid(Me.mvarTexto, x, 1))
            ai = CShort(Int(Rnd() * 7))
            k = 40
            While ai > 0
                k = CInt(k + Int(Rnd() * 7))
                ai = ai - 1
            End While
            ai = CShort(Int(k + Rnd() * 178))
            Mid(Me.mvarTexto, x, 1) = Chr(cripta Xor ai)
        Next


        'remove texto com hipotese exatamente CodigoA + texto + CodigoF
        'CodigoF
        x = 1
        y = Len(Me.mvarTexto)
        Do While x < y
            'modifica conteudo da variavel msTexto trocando posicao dos caracteres
            '(seguindo para centro do texto final)
            sx = Mid(Me.mvarTexto, x, 1)
            Mid(Me.mvarTexto, x, 1) = Mid(Me.mvarTexto, y, 1)
            Mid(Me.mvarTexto, y, 1) = sx
            x = x + mvarSaltoFinal 'deve usar o mesmo salto da encriptacao
            y = y - mvarSaltoFinal
        Loop
        'CodigoI
        x = 1
        y = Len(Me.mvarTexto)
        Do While x < y
            'modifica conteudo da variavel msTexto trocando posicao dos digitos
            '(seguindo para centro do texto final)
            sx = Mid(Me.mvarTexto, x, 1)
            Mid(Me.mvarTexto, x, 1) = Mid(Me.mvarTexto, y, 1)
            Mid(Me.mvarTexto, y, 1) = sx
            x = x + mvarSaltoInicial 'deve usar o mesmo salto da encriptacao
            y = y - mvarSaltoInicial
        Loop

        'obtendo codigos de seguranca, texto a descriptar, e chave
        If Len(Me.mvarTexto) > 18 Then
            'algum texto
            sF = Microsoft.VisualBasic.Right(mvarTexto, 9) 'obtendo codigo F
            sI = Microsoft.VisualBasic.Left(mvarTexto, 9) 'obtendo codigo I
            Me.mvarTexto = Mid(Me.mvarTexto, 10, Len(mvarTexto) - 18)

            'obtendo soma ponderada do texto (com a chave)
            soma = 0
            For x = 1 To Len(mvarTexto)
                soma = soma + (Asc(Mid(mvarTexto, x, 1)) * ((x Mod 13) + 1))
            Next
            'verificando chave e retirando do texto
            x = Len(mvarChave)
            If Microsoft.VisualBasic.Left(mvarTexto, x) <> LCase(mvarChave) Then
                'erro->chave incorreta
                mvarValido = 3 'erro indicando chave incorreta
                mvarTexto = "" 'retorno invalido
            Else
                Me.mvarTexto = Mid(Me.mvarTexto, x + 1)
                If Val(sF) = soma And sF = sI Then
                    'codigo inicial = final = soma -> encriptacao valida
                    'retorno valido
                    mvarValido = 0
                    mvarMsgErro = ""
                Else
                    'verificando validez
                    sCodigoSeguranca = soma
                    If sI = Mid(sCodigoSeguranca, 1, Len(sI)) Then
                        'resposta valida
                        mvarValido = 0
                        mvarMsgErro = ""
                    Else
                        'encriptacao invalida
                        mvarValido = 2
                        mvarTexto = ""
                    End If
                End If
            End If
        Else
            If Len(mvarTexto) = 0 Then

                sI = ""
                mvarValido = 0
                mvarMsgErro = ""
            Else
                sI = ""
                'codigo invalido, encriptacao incorreta
                'resposta invalida
                mvarValido = 4 ' Encriptacao incorreta/invalida
                mvarMsgErro = "Texto de encriptação curto" 'adicional
                Me.mvarTexto = ""
            End If
        End If

        'gerando codigo de seguranca retorno
        If mvarValido > 0 Then
            'zerando textos retorno
            Me.mvarTexto = ""
            Me.mvarCodSeguranca = "000000000"
        Else
            'retornando codigo final
            Me.mvarCodSeguranca = sF
        End If

    End Sub

    '############################################################################################
    Private Sub FazTexto()
        'nesse metodo eh permutado ascii em caracteres ascii
        Dim carac As Short
        Dim ii, i, key, lenmsTextoNew, size As Integer
        Dim asciiHigh2bit As Short
        Dim c, temp2 As String

        'codigo - converte em "base64"
        size = Len(mvarTexto)
        temp2 = Space(size + ((size + 2) \ 3))
        key = 0
        asciiHigh2bit = 0
        For i = 1 To size
            carac = Asc(Mid(mvarTexto, i, 1))
            key = key + 1
            Mid$(temp2, key, 1) = Chr((carac And 63) + 59)
            Select Case (i Mod 3)
                Case 1
                    asciiHigh2bit = asciiHigh2bit Or ((carac \ 64) * 16)

                Case 2
                    asciiHigh2bit = asciiHigh2bit Or ((carac \ 64) * 4)

                Case 0
                    asciiHigh2bit = asciiHigh2bit Or (carac \ 64)
                    key = key + 1
                    Mid(temp2, key, 1) = Chr(asciiHigh2bit + 59)
                    asciiHigh2bit = 0
            End Select
        Next
        If (size Mod 3) <> 0 Then
            key = key + 1
            Mid(temp2, key, 1) = Chr(asciiHigh2bit + 59)
        End If
        'ajuste de caracteres
        mvarTexto = temp2
        ii = 1
        lenmsTextoNew = Len(mvarTexto)
        Do While ii < lenmsTextoNew
            c = Mid(mvarTexto, ii, 1)
            Mid(mvarTexto, ii, 1) = Mid(mvarTexto, lenmsTextoNew, 1)
            Mid(mvarTexto, lenmsTextoNew, 1) = c
            ii = ii + 1
            lenmsTextoNew = lenmsTextoNew - 1
        Loop
    End Sub

    '############################################################################################
    Private Sub DesFazTexto()
        'nesse metodo descriptografa ascii caracteres de textos encriptados por :FazTexto
        Dim ascii2, ascii1 As Short
        Dim posTexto, bPtr As Integer
        On Error GoTo l0
        Dim asciiByte As Short
        Dim tamanho, ii, bytestring, qtde As Integer
        Dim temp2, c1 As String
        'voltando caracteres
        'supoe incio posicao 1 e final "len" do string
        ii = 1
        bytestring = Len(mvarTexto)
        Do While ii < bytestring
            c1 = Mid(mvarTexto, ii, 1)
            Mid(mvarTexto, ii, 1) = Mid(mvarTexto, bytestring, 1)
            Mid(mvarTexto, bytestring, 1) = c1
            ii = ii + 1
            bytestring = bytestring - 1
        Loop

        tamanho = Len(mvarTexto)
        qtde = tamanho - 1 - ((tamanho - 1) \ 4)
        temp2 = Space(qtde)

        'decodificacao
        For ii = 1 To qtde
            posTexto = posTexto + 1
            asciiByte = Asc(Mid(mvarTexto, posTexto, 1)) - 59
            Select Case (ii Mod 3)
                Case 1
                    bPtr = bPtr + 4
                    If bPtr > tamanho Then
                        bPtr = tamanho
                    End If
                    ascii1 = Asc(Mid(mvarTexto, bPtr, 1)) - 59
                    ascii2 = ((ascii1 \ 16) And 3) * 64
                Case 2
                    ascii2 = ((ascii1 \ 4) And 3) * 64
                Case 0
                    ascii2 = (ascii1 And 3) * 64
                    posTexto = posTexto + 1
            End Select
            Mid$(temp2, ii, 1) = Chr(asciiByte Or ascii2)
        Next
        mvarTexto = temp2
        Exit Sub
        'tratamento de erro
l0:
        'demais erros = outros de  encriptacao incorreta
        mvarValido = 5 ' Encriptacao incorreta/invalida
        mvarMsgErro = "Encriptação inválida" ' Encriptacao incorreta/invalida
    End Sub


    '############################################################################################
    Private Sub Initializa()
        'associa valores de saltos iniciais e finais com base na chave
        mvarSaltoFinal = 0
        mvarSaltoInicial = 0
        'valores iniciais
        Randomize(Rnd(-1))
        Dim ai As Short
        For ai = 1 To Len(mvarChave)
            Randomize(Rnd((-Rnd() * Asc(Mid(mvarChave, ai, 1)))))
            'determina salto final como soma da multiplicacao do valor 
            ' da posicao pelo ascii do caracter
            mvarSaltoFinal = mvarSaltoFinal + Asc(Mid(mvarChave, ai, 1)) * ai
        Next
        mvarSaltoInicial = (mvarSaltoFinal Mod 3) + 1
        mvarSaltoFinal = (mvarSaltoFinal Mod 5) + 1
    End Sub

End Class
End Namespace
