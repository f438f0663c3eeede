' Stateless shared helpers cover several areas: clock readings and HH:mm or date text conversions,
' quoting text for SQL literals, VAT rounding, fixed-width padding, reading and editing connection
' strings, SQL Server checks, reversible password wrapping with an "[SS]" prefix, and Portuguese
' tax number and postal code validation. Most methods stand alone. DescodificarSenha undoes the
' layout that the instance method CodificarSenha builds, and ValContribuintePT first strips
' non-digits through LimpaContribuintePT.
Namespace Rotinas
Public Class UtilityFunctions

    Public Shared Function MyHelpFile() As String
        Return ("HelpBackupSrv.chm")
    End Function

    Public Shared Function MyTempoConn() As Integer
        ' Four hours expressed in minutes, giving 240.
        Return (4 * 60) 'minutos
    End Function

    Public Shared Function Path() As String
        Return (My.Application.Info.DirectoryPath)
    End Function

    Public Shared Function MyDateNow() As Date
        Dim nAno, nMes, nDia As Integer

        ' Rebuilding the value from year, month and day drops the time of day, so the result is
        ' today's date at midnight.
        nAno = Now.Year
        nMes = Now.Month
        nDia = Now.Day
        Return (DateSerial(nAno, nMes, nDia))
    End Function

    Public Shared Function MyTimeNow() As String
        Dim nHora, nMinuto As Integer

        nHora = Now.Hour
        nMinuto = Now.Minute
        ' Each part is padded to two digits, so 9:05 becomes "09:05".
        Return (nHora.ToString("00") & ":" & nMinuto.ToString("00"))

    End Function

    Public Shared Function MyTimeMinutos() As Integer
        ' Minutes since midnight, for example 14:30 gives 870, which is the same scale
        ' CvHoraMinutos returns, so the two can be compared.
        Return (Now.Hour * 60 + Now.Minute)
    End Function

    Public Shared Function CvHoraMinutos(sHora As String) As Integer
        Dim nHoras, nMinutos As Integer

        ' Expects HH:mm text. Hours come from characters 1-2 and minutes from characters 4-5,
        ' skipping the separator, so "08:15" gives 8*60+15 = 495. Text shorter than five
        ' characters makes Substring throw.
        nHoras = Val(sHora.Substring(0, 2))
        nMinutos = Val(sHora.Substring(3, 2))
        Return (nHoras * 60 + nMinutos)
    End Function

    Public Shared Function CVHoraTextoSQL(dt As Date) As String
        ' The single quotes let the result be placed directly into SQL text as a literal, for
        ' example '14:05'.
        Dim sAux As String = "'" & dt.ToString("HH:mm") & "'"

        Return (sAux)
    End Function

    Public Shared Function CVHoraTexto(dt As Date) As String
        Dim sAux As String = dt.ToString("HH:mm")

        Return (sAux)
    End Function


    Public Shared Function CVTextoData(sData As String) As Date
        Dim sAux As Date
        Dim auxData As Date
        If Len(Trim(sData)) = 0 Then sData = Today.ToString("yyyy-MM-dd") 'se estiver vazia mete data de hoje

        ' A '-' at position 5 means the year comes first. Any other text is read day first at
        ' fixed positions: day from characters 1-2, month from 4-5, year from the last four.
        ' DateSerial carries out-of-range parts over, so month 13 becomes January of the following
        ' year.
        If Mid(sData, 5, 1) = "-" Then
            'testar o separador ao quinto char
            'formato= 'yyyy-MM-dd'
            'Formato amd
            auxData = DateSerial(Val(Left(sData, 4)), Val(Mid(sData, 6, 2)), Val(Right(sData, 2)))
        Else
            'formato= 'dd/MM/yyyy'
            'Formato dmy
            auxData = DateSerial(Val(Right(sData, 4)), Val(Mid(sData, 4, 2)), Val(Left(sData, 2)))
        End If

        sAux = auxData

        Return (sAux)
    End Function

    Public Shared Function InverteData(dt As String) As String
        Dim sAux As String

        ' Switches between year-first and day-first layouts at fixed positions. The output always
        ' uses '-', whatever separator the input had.
        If Mid(dt, 5, 1) = "-" Then
            'se for vem 'yyyy-MM-dd'passa a vir 'dd-MM-yyyy'
            'de amd para dmy
            sAux = Right(dt, 2) & "-" & Mid(dt, 6, 2) & "-" & Left(dt, 4)
        Else
            'se for vem 'dd-MM-yyyy'passa a vir 'yyyy-MM-dd'
            'de dmy para amd
            sAux = Right(dt, 4) & "-" & Mid(dt, 4, 2) & "-" & Left(dt, 2)
        End If

        Return (sAux)
    End Function

    Public Shared Function CVDataTextoSQL(dt As Date) As String
        Dim sAux As String = "'" & dt.ToString("yyyy-MM-dd") & "'"

        Return (sAux)
    End Function

    Public Shared Function ValSQL(sNumero As String) As Decimal
        ' CDec follows the current culture, so the decimal separator it accepts depends on
        ' regional settings. Non-numeric text throws.
        Dim sAux As Decimal = CDec(sNumero)

        Return (sAux)
    End Function

    Public Shared Function ValMoeda(sNumero As String, nDec As Short) As Decimal
        ' Val reads only a leading number, always with '.' as the decimal point, and gives 0 for
        ' non-numeric text. Math.Round uses banker's rounding by default, so 0.125 rounded to 2
        ' places gives 0.12.
        Return (Math.Round(Val(sNumero), nDec))
    End Function

    Public Shared Function ConverteNumeroSQL(Num As String) As String
        'converte uma decimal com virgula(,) para ponto (.)_para gravar em SQL (MSSQL-MYSQL-Postgres)
        'entra 1,2874  ou 785,14126  sai 1.2874  ou 785.14126

        'Retira virgula
        Num = Num.Replace(",", ".")

        Return (Num)
    End Function

    Public Shared Function CVTextoSQL(sCampo As String) As String
        Dim sAux As String

        ' Apostrophes are replaced by an acute accent rather than doubled, so the text between the
        ' quotes never holds a bare ' that would end the literal. CVReverteSQL turns them back.
        sCampo = sCampo.Replace(("'"), "´")
        sAux = "'" & sCampo & "'"

        Return (sAux)
    End Function

    Public Shared Function CVTextoLeftSQL(Campo As String, iLen As Short) As String
        Dim sAux As String

        ' Truncation runs before the one-for-one replacement, so the quoted text is at most iLen
        ' characters. For example "O'Neil" with 3 gives 'O´N'.
        Campo = Left(Campo, iLen)
        Campo = Campo.Replace(("'"), "´")
        sAux = "'" & Campo & "'"

        Return (sAux)
    End Function

    Public Shared Function CVReverteSQL(ByRef Campo As String) As String
        ' Because the parameter is ByRef, the caller's variable changes as well as the return
        ' value. Any accent that was genuinely in the text also becomes an apostrophe.
        Campo = Campo.Replace(("´"), "'")
        CVReverteSQL = Campo
    End Function

    Public Shared Function CalculoIva(IsentoIva As Boolean, Incidencia As Decimal, nTxIva As Decimal, nCasasDec As Integer) As Decimal
        Dim nAux As Decimal
        Dim nValor As Decimal
        Dim nResto As Decimal

        If IsentoIva = False Then
            ' nTxIva is used as a plain multiplier, so 23% is passed as 0.23. Rounding is half up:
            ' scale to whole units, floor with Int, and add one when the dropped part is at least
            ' 0.5. For example 10.05*0.23 = 2.3115, which becomes 231.15, floors to 231 and gives
            ' 2.31.
            nAux = Incidencia * nTxIva
            nValor = CDec(nAux * (10 ^ nCasasDec))
            nResto = Int(nValor)
            If (nValor - nResto) >= 0.5 Then
                nResto = nResto + 1
            End If
            nAux = nResto / (10 ^ nCasasDec)
        Else
            nAux = 0 'DEV VAL ZERO
        End If

        Return (nAux)
    End Function

    Public Shared Function CalculoIvaInc(IsentoIva As Boolean, Incidencia As Decimal, nTxIva As Double, nCasasDec As Integer) As Decimal
        Dim nAux0 As Decimal
        Dim nAux As Decimal
        Dim nValor As Decimal
        Dim nResto As Decimal

        If IsentoIva = False Then
            ' Here Incidencia already includes the tax. The base is gross/(1+rate) and the tax is
            ' gross minus base, rounded half up as in CalculoIva, so 123 at 0.23 gives base 100
            ' and tax 23.00.
            nAux0 = Incidencia / (1 + nTxIva)
            nAux = Incidencia - nAux0
            nValor = CDec(nAux * (10 ^ nCasasDec))
            nResto = Int(nValor)
            If (nValor - nResto) >= 0.5 Then
                nResto = nResto + 1
            End If
            nAux = nResto / (10 ^ nCasasDec)
        Else
            nAux = 0 'DEV VAL ZERO
        End If

        Return (nAux)
    End Function

    Public Shared Function LeftPad(ImpCampo As String, Espacos As Integer) As String
        Dim sAux As String

        ' Trims, pads and cuts to exactly Espacos characters, so longer text loses its end. For
        ' example "abc" with 5 gives "abc  ".
        sAux = Left(Trim(ImpCampo) & Space(Espacos), Espacos)

        Return (sAux)
    End Function

    Public Shared Function RightPad(ImpCampo As String, Espacos As Integer) As String
        Dim sAux As String

        ' Right-aligns the text. Overlong text keeps its last characters, so "abcdef" with 4 gives
        ' "cdef".
        sAux = Right(Space(Espacos) & Trim(ImpCampo), Espacos)

        Return (sAux)
    End Function

    Public Shared Function CenterPad(ImpCampo As String, Espacos As Integer) As String
        Dim sAux As String
        Dim lenCampo As Integer
        Dim nEspacos_CX As Integer

        lenCampo = Len(Trim(ImpCampo))
        ' The left margin is half the free space rounded down, so "abc" in 8 gets 2 spaces and
        ' then trailing fill, giving "  abc   ". The margin can be negative here, which is why
        ' Space uses it only in the Else branch.
        nEspacos_CX = ((Espacos - lenCampo) \ 2)

        If lenCampo > Espacos Then
            sAux = Mid(Trim(ImpCampo), 1, Espacos)
        Else
            sAux = Mid(Space(nEspacos_CX) & Trim(ImpCampo) & Space(Espacos), 1, Espacos)
        End If

        Return (sAux)
    End Function

    Public Shared Function DescodificarSenha(Senha As String) As String
        Dim oCrypt As New EvmeLia.Classes.Base.Cls2001Criptar
        Dim oCrypt2 As New EvmeLia.Classes.Base.cls0000Criptar
        Dim sAux As String
        Dim nDif, i As Short

        ' Text of four characters or fewer, or text not starting with "[SS]", is returned
        ' unchanged.
        DescodificarSenha = Senha
        If Len(Senha) > 4 Then
            If Mid(Senha, 1, 4) = "[SS]" Then
                Senha = Mid(Senha, 5)
                Dim OK As Boolean = True
                ' Tries Cls2001Criptar first and then cls0000Criptar, because CodificarSenha may
                ' have used either one. Decoding always uses one fixed key, so only values encoded
                ' with that same sChave come back. If neither reports Valido, the result is empty.
                oCrypt.DoDescrypta(Senha, "sa")
                If Not oCrypt.Valido Then
                    oCrypt2.DoDescrypta(Senha, "sa")
                    If oCrypt2.Valido Then
                        Senha = oCrypt2.Texto
                    Else
                        OK = False
                    End If
                Else
                    'OK A PRIMEIRA OPÇão
                    Senha = oCrypt.Texto
                End If

                If OK Then
                    ' The decrypted text is two seconds digits, the shifted password, then two
                    ' minutes digits, and Mid keeps the Len-4 characters between them. The shift
                    ' is the seconds mod 7, so seconds 45 move each character back up by 3.
                    nDif = Val(Left(Senha, 2)) Mod 7
                    sAux = Mid(Senha, 3, Len(Senha) - 4)
                    Senha = ""
                    For i = 1 To Len(sAux)
                        Senha &= Chr(Asc(Mid(sAux, i, 1)) + nDif)
                    Next
                Else
                    Senha = ""
                End If

                DescodificarSenha = Senha
            End If
        End If
    End Function

    Public Function CodificarSenha(ByRef MySenha As String, sChave As String) As String
        Dim oCrypt As New EvmeLia.Classes.Base.Cls2001Criptar
        Dim oCrypt2 As New EvmeLia.Classes.Base.cls0000Criptar
        Dim sauxTime As String
        Dim nTime As Short
        Dim i As Short

        ' Empty input is returned as is.
        CodificarSenha = MySenha
        If Len(CodificarSenha) < 1 Then Exit Function
        ' TimeString is HH:mm:ss, so characters 7-8 are the seconds and 4-5 the minutes. These
        ' frame the text, and the seconds mod 7 (0 to 6) is the downward character shift.
        sauxTime = Mid(TimeString, 7, 2)
        nTime = Val(Mid(TimeString, 7, 2)) Mod 7
        For i = 1 To Len(CodificarSenha)
            sauxTime &= Chr(Asc(Mid(MySenha, i, 1)) - nTime)
        Next
        sauxTime &= Mid(TimeString, 4, 2)

        ' A shift above 3 selects Cls2001Criptar and any other shift selects cls0000Criptar.
        ' DescodificarSenha tries both classes.
        If nTime > 3 Then
            oCrypt.DoEncrypta(sauxTime, sChave)
            sauxTime = oCrypt.Texto
        Else
            oCrypt2.DoEncrypta(sauxTime, sChave)
            sauxTime = oCrypt2.Texto
        End If

        CodificarSenha = "[SS]" & sauxTime

    End Function

    Public Shared Function HaspEspecial(ID As Integer) As Boolean
        Dim lRet As Boolean

        ' True only for these four fixed ID values.
        lRet = ((ID = 1079312338) Or (ID = 774074755) Or (ID = 1776788123) Or (ID = 627859935))
        Return (lRet)
    End Function


    Public Shared Function RetirarEspacos(s As String) As String
        Dim sAux As String

        ' Only the ordinary space character is removed. Tabs and other whitespace stay.
        sAux = s.Replace(" ", "")
        Return (sAux)
    End Function

    Public Shared Function InserirDATABASE(sconn As String, sdataBase As String) As String
        Dim sAux As String
        Dim n1, n2 As Short

        sAux = ""
        Try
            sAux = ""
            ' The key is found case-insensitively, and the value up to the next ';' is replaced.
            ' With no later ';', everything after the key is replaced. With no key at all, the
            ' entry is appended after an added ';', so "Server=x" gives "Server=x;DATABASE=db".
            n1 = InStr(1, UCase(sconn), UCase("DATABASE="))
            If n1 > 0 Then
                n2 = InStr(n1 + Len(UCase("DATABASE=")), sconn, ";")
                If n2 > 0 Then
                    sAux = Mid(sconn, 1, n1 - 1) & "DATABASE=" & sdataBase & Mid(sconn, n2)
                Else
                    sAux = Mid(sconn, 1, n1 - 1) & "DATABASE=" & sdataBase & ""
                End If
            Else
                sAux = Trim(sconn)
                If Mid(sAux, Len(sAux), 1) <> ";" Then sAux &= ";"
                sAux &= "DATABASE=" & sdataBase & ""
            End If
        Catch ex As Exception
            sAux = ""
        End Try

        Return (sAux)
    End Function

    Public Shared Function LerDadosLigacao(sconn As String, ByRef Servidor As String, ByRef BaseDados As String, ByRef User As String, ByRef Pwd As String) As Boolean
        'Server Name
        'Database
        'User Name
        'Password

        User = ""
        Servidor = ""
        BaseDados = ""
        Pwd = ""

        Dim l_Server As String = sconn
        Dim n1, n2 As Short
        Try
            ' Each key is matched case-insensitively, and its value runs to the next ';' or to the
            ' end of the string. The offsets 7, 4, 4 and 9 are the lengths of "SERVER=", "UID=",
            ' "PWD=" and "DATABASE=". A missing key leaves its output empty, so "Server=s1;UID=u"
            ' gives "s1", "u" and two empty values.
            n1 = InStr(1, UCase(l_Server), UCase("SERVER="))
            If n1 > 0 Then
                n2 = InStr(n1, l_Server, ";")
                If n2 > 0 Then
                    Servidor = Mid(l_Server, n1 + 7, (n2 - n1) - 7)
                Else
                    Servidor = Mid(l_Server, n1 + 7)
                End If
            End If

            n1 = InStr(1, UCase(l_Server), UCase("UID="))
            If n1 > 0 Then
                n2 = InStr(n1, l_Server, ";")
                If n2 > 0 Then
                    User = Mid(l_Server, n1 + 4, (n2 - n1) - 4)
                Else
                    User = Mid(l_Server, n1 + 4)
                End If
            End If

            n1 = InStr(1, UCase(l_Server), UCase("PWD="))
            If n1 > 0 Then
                n2 = InStr(n1, l_Server, ";")
                If n2 > 0 Then
                    Pwd = Mid(l_Server, n1 + 4, (n2 - n1) - 4)
                Else
                    Pwd = Mid(l_Server, n1 + 4)
                End If
            End If

            n1 = InStr(1, UCase(l_Server), UCase("DATABASE="))
            If n1 > 0 Then
                n2 = InStr(n1, l_Server, ";")
                If n2 > 0 Then
                    BaseDados = Mid(l_Server, n1 + 9, (n2 - n1) - 9)
                Else
                    BaseDados = Mid(l_Server, n1 + 9)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetKeyConnection(Key As String, sConnStr As String, ByRef KeyValue As String) As Boolean
        'return keyValue from Key in KeyValue
        ' True if success / False no success
        Dim n1, n2 As Short
        Dim l1 As Integer
        Dim l_Server As String = sConnStr
        GetKeyConnection = False
        ' l1 counts the '=' appended below. For Key "UID" in "Server=a;UID=bob;", the match is at
        ' 10, the ';' at 17, and Mid(s, 14, 3) gives "bob". A found key returns True even when its
        ' value is empty.
        l1 = Key.Length + 1
        KeyValue = ""
        Key = Key & "="
        Try
            n1 = InStr(1, l_Server.ToUpper, Key.ToUpper())
            If n1 > 0 Then
                n2 = InStr(n1, l_Server, ";")
                If n2 > 0 Then
                    KeyValue = Mid(l_Server, n1 + l1, (n2 - n1) - l1)
                Else
                    KeyValue = Mid(l_Server, n1 + l1)
                End If
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function


    Public Shared Function TestaLigacao(sconn As String) As Boolean

        Dim oConn As New SqlClient.SqlConnection(sconn)

        ' Only the Open/Close pair is inside the Try, so an unreachable server or a rejected login
        ' gives False.
        Try
            oConn.Open()
            oConn.Close()
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try

    End Function

    Public Shared Function nCasasDecimais(ByRef sFormato As String) As Short
        Dim iPos As Short
        Dim nDec As Short = 0


        ' Counts the characters after the first '.', so "#,##0.00" gives 2. A format without a '.'
        ' gives 0.
        iPos = InStr(1, sFormato, ".")
        If iPos <> 0 Then nDec = Len(sFormato) - iPos

        Return (nDec)
    End Function

    ''' <summary>
    ''' Only letters, digits and _ . [ ] # @ $ are allowed, so a name spliced into SQL text cannot
    ''' hold spaces, quotes or semicolons. Empty or Nothing is rejected.
    ''' </summary>
    Private Shared Function NomeSQLValido(sNome As String) As Boolean
        If String.IsNullOrEmpty(sNome) Then Return False
        For Each c As Char In sNome
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c OrElse c = "["c OrElse c = "]"c OrElse c = "#"c OrElse c = "@"c OrElse c = "$"c) Then Return False
        Next
        Return True
    End Function

    Public Shared Function CampoExistetabela(Campo As String, Tabela As String, oConn As SqlClient.SqlConnection) As Boolean
        Dim oCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim lOK As Boolean = True

        ' Both names are concatenated into the command text, so either one failing NomeSQLValido
        ' returns False without running a query.
        If Not (NomeSQLValido(Campo) And NomeSQLValido(Tabela)) Then Return False

        Try
            With oCmd
                .CommandType = CommandType.Text
                ' A missing table or column raises SqlException, which maps to False. An existing
                ' but empty table still succeeds and gives True. Other exceptions, such as those
                ' from a closed connection, are not caught here.
                .CommandText = "SELECT TOP 1 " & Tabela & "." & Campo & " FROM " & Tabela
                .Connection = oConn
                .ExecuteScalar()
            End With


        Catch ex As SqlClient.SqlException
            'tratar de erros
            lOK = False
        End Try

        Return (lOK)
    End Function

    Public Shared Function BaseDadosSystem(ByRef sNome As String) As Boolean
        Dim lRet As Boolean = False

        ' Case-insensitive match against the four SQL Server system databases.
        Select Case UCase(sNome)
            Case "MASTER", "MODEL", "TEMPDB", "MSDB"
                lRet = True
        End Select

        Return (lRet)
    End Function


    Public Shared Function SubstituirVarBakups(sIN As String) As String
        Dim sRet As String = sIN
        Dim sHora As String = Now.ToString("HHmm")
        Dim sDia As String = Now.ToString("yyyyMMdd")
        Dim sMes As String = Now.ToString("yyyyMM")
        ' DayOfWeek counts Sunday as 0, so adding 1 gives 1 for Sunday through 7 for Saturday.
        ' Each placeholder is accepted in either case, so "bk_![d]_![t]" at 14:05 ends in "_1405".
        Dim sWeekDay As String = CInt(Now.DayOfWeek) + 1

        Return (sRet.Replace("![t]", sHora).Replace("![T]", sHora).Replace("![m]", sMes).Replace("![M]", sMes).Replace("![d]", sDia).Replace("![D]", sDia).Replace("![S]", sWeekDay).Replace("![s]", sWeekDay))

    End Function


    Public Shared Function LimpaContribuintePT(sValor As String) As String
        Dim i, c As Integer
        Dim nAscii As Integer
        Dim sRet As String = ""
        'Deixar apenas os digitos

        c = sValor.Length
        ' Keeps only ASCII digits (codes 48-57), so "PT 123-456" gives "123456".
        For i = 1 To c
            nAscii = Asc(sValor.Substring(i - 1, 1))
            If nAscii >= 48 And nAscii <= 57 Then sRet &= sValor.Substring(i - 1, 1)
        Next

        Return (sRet)
    End Function

    Public Shared Function ValidarNContribuinte(sPais As String, sNIF As String) As Boolean
        Dim lRet As Boolean
        'Pais ISO 2 letras

        If sPais.ToUpper = "PT" Then
            lRet = ValContribuintePT(sNIF)
        Else
            'indefenido
            lRet = (sNIF.Replace(" ", "").Length > 0)
        End If

        Return (lRet)
    End Function

    Public Shared Function ValContribuintePT(sNIF As String) As Boolean
        Dim lRet As Boolean = False
        Dim dig As String
        Dim mult, result As Long
        Dim sNIF_OK = LimpaContribuintePT(sNIF)
        ' After non-digits are stripped, exactly nine digits are required, and numbers starting
        ' with 3 are rejected outright.
        If Len(sNIF_OK) <> 9 Then
            lRet = False
        Else
            If Left(sNIF_OK, 1) = "3" Then
                'Numero Coletivo não existe em PT
                lRet = False
            Else
                'validar digito de controle
                dig = Val(Right(sNIF_OK, 1))
                mult = 0
                Dim ji As Integer
                For ji = 1 To 9 - 1
                    mult = mult + (10 - ji) * Val(Mid(sNIF_OK, ji, 1))
                Next ji
                result = 11 - (mult Mod 11)
                If (result > 9) Then
                    result = 0
                End If
                If result <> dig Then
                    lRet = False
                Else
                    lRet = True
                End If
            End If
        End If

        Return (lRet)
    End Function

    Public Shared Function ValidarCPostalPT(sCp As String, ByRef Msg As String) As Boolean
        Dim lRet As Boolean = True
        Dim sBuff As String = ""

        sCp = Trim(sCp)

        ' After trimming, the code needs at least ten characters: four digits, '-', three digits,
        ' a space, and at least one locality character.
        If Len(sCp) < 10 Then
            Msg = "Código postal com tamanho Inválido (Mínimo de 10 caracteres)"
            lRet = False
        Else
            If Mid(sCp, 5, 1) <> "-" Or Mid(sCp, 9, 1) <> " " Then
                Msg = "Estrutura do Código postal é Inválida (0000-000 Localidade)"
                lRet = False
            Else
                Dim ji As Integer
                ' Position 5 is already '-', so finding seven digits among positions 1-8 means
                ' every other position there is a digit.
                For ji = 1 To 8
                    If Asc(Mid(sCp, ji, 1)) >= 48 And Asc(Mid(sCp, ji, 1)) <= 57 Then
                        sBuff = sBuff & Mid(sCp, ji, 1)
                    End If
                Next ji

                If Len(sBuff) <> 7 Then
                    lRet = False
                    Msg = "Estrutura do Código postal é Inválida (0000-000 Localidade)"
                Else
                    lRet = True
                    Msg = ""
                End If
            End If
        End If

        Return (lRet)
    End Function


End Class
End Namespace
