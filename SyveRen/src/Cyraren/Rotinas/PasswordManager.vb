Imports System
Imports System.Security.Cryptography
Imports Microsoft.Win32

Namespace Cyraren.Rotinas
Module PasswordManager

    ' Caminho no HKEY_CURRENT_USER onde guardaremos hash+salt
    Private Const REG_PATH As String = "Software\Cyraren\GoBackS3"
    Private Const REG_VALUE_HASH As String = "MyHash"
    Private Const REG_VALUE_SALT As String = "MySalt"
    ' Parâmetros para o hash
    Private Const SALT_SIZE As Integer = 16
    ''' <summary>
    ''' Thirty-two bytes become 44 Base64 characters in the registry; the 16-byte salt becomes 24.
    ''' </summary>
    Private Const HASH_SIZE As Integer = 32
    ''' <summary>
    ''' Changing ITERATIONS or HASH_SIZE makes every stored hash stop matching, because neither
    ''' value is stored beside the hash.
    ''' </summary>
    Private Const ITERATIONS As Integer = 100000

    ''' <summary>
    ''' Retorna True se já existir uma senha armazenada (hash), ou False se estiver vazio.
    ''' </summary>
    Public Function HasPassword() As Boolean
        Using rKey = Registry.CurrentUser.OpenSubKey(REG_PATH, False)
            If rKey Is Nothing Then Return False

            Dim storedHash = TryCast(rKey.GetValue(REG_VALUE_HASH), String)
            Dim storedSaltB64 = TryCast(rKey.GetValue(REG_VALUE_SALT), String)

            ' One value without the other counts as no password, so ValidatePassword then returns
            ' False.
            Return Not String.IsNullOrEmpty(storedHash) AndAlso Not String.IsNullOrEmpty(storedSaltB64)
        End Using
    End Function

    ''' <summary>
    ''' Cria ou sobrescreve a senha: gera um novo salt, gera o hash e armazena os valores no registro.
    ''' </summary>
    ''' <param name="plainPassword">Senha em texto puro que o usuário acabou de digitar.</param>
    Public Sub SetPassword(plainPassword As String)
        ' Whitespace-only passwords are refused here, but ValidatePassword does not check for
        ' them.
        If String.IsNullOrWhiteSpace(plainPassword) Then
            Throw New ArgumentException("A senha não pode ser vazia.")
        End If

        ' Gera salt criptograficamente seguro
        Dim salt(SALT_SIZE - 1) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(salt)
        End Using

        ' Gera hash com PBKDF2 (HMACSHA1 padrão em Rfc2898DeriveBytes)
        Dim hash = DeriveHash(plainPassword, salt)

        ' Converte para Base64 para gravar no registro
        Dim saltB64 As String = Convert.ToBase64String(salt)
        Dim hashB64 As String = Convert.ToBase64String(hash)

        ' Grava no HKEY_CURRENT_USER
        Using rKey = Registry.CurrentUser.CreateSubKey(REG_PATH)
            ' The salt is written before the hash; if the hash write fails, the new salt sits
            ' beside the old hash and no password validates.
            rKey.SetValue(REG_VALUE_SALT, saltB64, RegistryValueKind.String)
            rKey.SetValue(REG_VALUE_HASH, hashB64, RegistryValueKind.String)
        End Using
    End Sub

    ''' <summary>
    ''' Valida se a senha informada bate com o hash armazenado.
    ''' </summary>
    ''' <param name="plainPassword">Senha em texto puro informada pelo usuário.</param>
    ''' <returns>True se confere; False caso contrário.</returns>
    Public Function ValidatePassword(plainPassword As String) As Boolean
        If Not HasPassword() Then
            Return False
        End If

        Dim saltB64 As String
        Dim hashB64 As String

        ' Lê o salt e o hash armazenados
        Using rKey = Registry.CurrentUser.OpenSubKey(REG_PATH, False)
            saltB64 = TryCast(rKey.GetValue(REG_VALUE_SALT), String)
            hashB64 = TryCast(rKey.GetValue(REG_VALUE_HASH), String)
        End Using

        ' This check is repeated because the values may have been removed after HasPassword read
        ' them.
        If String.IsNullOrEmpty(saltB64) OrElse String.IsNullOrEmpty(hashB64) Then
            Return False
        End If

        ' A registry value that is not valid Base64 throws FormatException here instead of
        ' returning False.
        Dim storedSalt As Byte() = Convert.FromBase64String(saltB64)
        Dim storedHash As Byte() = Convert.FromBase64String(hashB64)

        ' Recalcula o hash com o salt armazenado
        Dim computedHash = DeriveHash(plainPassword, storedSalt)

        ' Comparação em “tempo constante” (para evitar timing attacks)
        Return SlowEquals(storedHash, computedHash)
    End Function

    ''' <summary>
    ''' Remove a senha armazenada (salt e hash) do registro.
    ''' </summary>
    Public Sub ClearPassword()
        Using rKey = Registry.CurrentUser.OpenSubKey(REG_PATH, True)
            If rKey IsNot Nothing Then
                ' Passing False makes clearing a missing password a no-op; the key itself is kept.
                rKey.DeleteValue(REG_VALUE_HASH, False)
                rKey.DeleteValue(REG_VALUE_SALT, False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Deriva o hash PBKDF2 (HMACSHA1) com “ITERATIONS” iterações, gerando HASH_SIZE bytes.
    ''' </summary>
    Private Function DeriveHash(password As String, salt As Byte()) As Byte()
        Using pbkdf2 As New Rfc2898DeriveBytes(password, salt, ITERATIONS)
            Return pbkdf2.GetBytes(HASH_SIZE)
        End Using
    End Function

    ''' <summary>
    ''' Comparação de arrays em tempo constante para evitar timing attacks.
    ''' </summary>
    Private Function SlowEquals(a As Byte(), b As Byte()) As Boolean
        ' A length mismatch returns at once, so timing reveals only the length.
        If a Is Nothing OrElse b Is Nothing OrElse a.Length <> b.Length Then
            Return False
        End If

        Dim diff As Integer = 0
        For i As Integer = 0 To a.Length - 1
            ' Each differing bit stays set in diff, and the loop never exits early, so the time
            ' depends only on length.
            diff = diff Or (a(i) Xor b(i))
        Next
        Return (diff = 0)
    End Function

End Module
End Namespace
