' Holds the settings of one backup job: SQL Server databases to back up, files to zip, files to
' copy, files to send to an FTP, Azure or S3 destination, folders to clean, a schedule and e-mail
' reporting. LoadConfiguracao first resets everything through Iniciar, then reads a text file of
' KEY=value lines, decoding stored passwords with DescodificarSenha and, on request, replacing
' date tokens. GravarConfiguracao writes the same settings back with three-letter keys and encodes
' passwords with CodificarSenha. Every list lives in a 1-based array that only the Add methods
' grow, so slot 0 stays unused. MostraConfiguracao renders a readable summary, GerarNextDate steps
' the scheduled run date kept in the instance, and GerarBasedadosALL expands database name
' patterns against the server into a second list.
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports EvmeLia.Classes.Base

Namespace Geral
Public Class ClsConfigCopy

    ''' <summary>
    ''' The events pass their argument ByRef, so a handler can change the value the raiser sees
    ''' after the event returns.
    ''' </summary>
    Public Event OnBegin(ByRef iMax As Integer)
    Public Event OnAddOp(ByRef iOps As Integer)
    Public Event OnExecute()

    Public Event OnErrorBackup(ByRef s As String)
    Public Event OnErrorZIP(ByRef s As String)

    Public Event OnBeginZIP()
    Public Event OnEndZIP()

    Public Event OnInformacao(ByRef s As String)
    Public Event OnInformacaoLinha(ByRef s As String)

    ''' <summary>
    ''' Set only by LoadConfiguracao, from its bFreeware argument, after Iniciar has cleared it. In
    ''' that mode loading keeps at most one entry in the database, zip, copy and clean-up lists, and
    ''' it skips the e-mail keys and most cloud keys.
    ''' </summary>
    Private m_ModoFreeware As Boolean


    Private m_HaspID As String


    Private mvarTitulo As String
    Private mvarMensagem As String
    Private mvarFicheiro As String
    Private mvarErro As Boolean
    Private mvarFicheiroZIP As String
    ''' <summary>
    ''' This array, and the copy, cloud, database and clean-up arrays, hold their items at indexes 1
    ''' through the matching count. Slot 0 stays empty because each Add method first increments the
    ''' count, then grows the array to that count and writes at that index.
    ''' </summary>
    Private m_ArrayFilesZIP() As String
    Private mvarNumFilesZip As Integer
    Private mvarSenhaZip As String
    Private mvarIncPastaZip As Boolean
    Private mvarPastaCopy As String
    Private m_ArrayFilesCopy() As String
    Private mvarNumFilesCopy As Integer
    Private mvarCpDiferencial As Boolean

    Private mvarCloudTipo As Integer
    Private mvarCloudDestino As String
    Private mvarCloudUser As String
    Private mvarCloudSenha As String

    Private mvarS3Accesskey As String
    Private mvarS3Secretkey As String
    Private mvarS3EndPointkey As String
    Private mvarS3Bucket As String
    Private mvarS3Region As String
    Private mvarS3Pasta As String
    Private mvarS3DelDays As Integer

    Private m_ArrayFilesCloud() As String
    Private mvarNumFilesCloud As Integer

    Private mvarCompressBD As Boolean
    Private m_ArrayBDS() As String
    Private mvarNumBds As Integer
    Private mvarServer As String
    Private mvarUser As String
    Private mvarSenha As String
    Private mvarCriaSubPasta As Boolean
    Private mvarPosBackup As Short
    Private mvarPastaBackup As String
    Private mvarPrefixoBackup As String
    Private mvarDiffBackup As Boolean
    Private mvarTempoCn As Integer
    Private m_sConnection As String
    ''' <summary>
    ''' Text buffer for MostraConfiguracao. AddInfo appends to it one line at a time, and it is
    ''' cleared at the start of each call.
    ''' </summary>
    Private m_Msg As String
    Private m_ArrayDirLimpar() As String
    Private mvarNumDirLimpar As Integer
    Private mvarNDias As Short

    Private mvarEmailUse As Boolean
    Private mvarEmailOnlyIfOK As Boolean
    Private mvarEmailOnlyIfError As Boolean
    Private mvarEmailOnlyResumo As Boolean
    Private mvarEmailSMTP As String
    Private mvarEmailLogin As String
    Private mvarEmailsenha As String
    Private mvarEmailConta As String
    Private mvarEmailDestino As String

    Private mvarEmailSSL As Boolean
    Private mvarEmailPort As Integer

    Private mvarShedulerUse As Boolean
    Private mvarShedulerType As Integer
    Private mvarShedulerDay As String
    Private mvarShedulerHora As String

    ''' <summary>
    ''' False until GerarNextDate first runs. While false, GerarNextDate computes the first run
    ''' relative to the current date and time; once true, it steps forward from the previous next
    ''' date.
    ''' </summary>
    Private m_ShedulerON As Boolean
    ''' <summary>
    ''' Date that GerarNextDate steps from. It is the current date on the first call and the
    ''' previous m_NextDateExe after that.
    ''' </summary>
    Private m_LastDateExe As Date
    Private m_NextDateExe As Date

    ''' <summary>
    ''' Expanded database list built by GerarBasedadosALL. A wildcard entry of m_ArrayBDS is
    ''' replaced here by every matching database name on the server; plain names are copied across
    ''' as they are.
    ''' </summary>
    Private m_ArrayBDsALL() As String
    Private m_numBDsALL As Integer

#Region "Classe"
    Public Property PosBackup() As Short
        Get
            PosBackup = mvarPosBackup
        End Get
        Set(ByVal Value As Short)
            mvarPosBackup = Value
        End Set
    End Property

    Public Property nDias() As Short
        Get
            nDias = mvarNDias
        End Get
        Set(ByVal Value As Short)
            mvarNDias = Value
        End Set
    End Property

    Public Property Senha() As String
        Get
            Senha = mvarSenha
        End Get
        Set(ByVal Value As String)
            mvarSenha = Value
        End Set
    End Property

    Public Property User() As String
        Get
            User = mvarUser
        End Get
        Set(ByVal Value As String)
            mvarUser = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Server = mvarServer
        End Get
        Set(ByVal Value As String)
            mvarServer = Value
        End Set
    End Property

    Public ReadOnly Property TemBDS() As Boolean
        Get
            TemBDS = mvarNumBds > 0
        End Get
    End Property

    Public Property NumBds() As Integer
        Get
            NumBds = mvarNumBds
        End Get
        Set(ByVal Value As Integer)
            mvarNumBds = Value
        End Set
    End Property

    Public Property NumBdsALL() As Integer
        Get
            NumBdsALL = m_numBDsALL
        End Get
        Set(ByVal Value As Integer)
            m_numBDsALL = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so cfg(i) reads database i. Valid indexes run from 1 to NumBds. A larger
    ''' index reads as an empty string, and a write to it is dropped. Only AddBD and Iniciar resize
    ''' the array, so raising NumBds through its setter adds no new slots.
    ''' </summary>
    Default Public Property ListaBD(ByVal Index As Short) As String
        Get
            If Index <= mvarNumBds Then
                ListaBD = m_ArrayBDS(Index)
            Else
                ListaBD = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index <= mvarNumBds Then
                m_ArrayBDS(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 1-based rule as ListaBD, bounded by m_numBDsALL. GerarBasedadosALL and Clonar fill this
    ''' list through AddBDALL.
    ''' </summary>
    Public Property ListaBDALL(ByVal Index As Short) As String
        Get
            If Index <= m_numBDsALL Then
                ListaBDALL = m_ArrayBDsALL(Index)
            Else
                ListaBDALL = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index <= m_numBDsALL Then
                m_ArrayBDsALL(Index) = Value
            End If
        End Set
    End Property

    Public Property CompressBD() As Boolean
        Get
            CompressBD = mvarCompressBD
        End Get
        Set(ByVal Value As Boolean)
            mvarCompressBD = Value
        End Set
    End Property

    Public ReadOnly Property TemCopy() As Boolean
        Get
            TemCopy = mvarNumFilesCopy > 0
        End Get
    End Property

    Public Property NumFilesCopy() As Integer
        Get
            NumFilesCopy = mvarNumFilesCopy
        End Get
        Set(ByVal Value As Integer)
            mvarNumFilesCopy = Value
        End Set
    End Property

    ''' <summary>
    ''' Same 1-based rule as ListaBD, bounded by NumFilesCopy.
    ''' </summary>
    Public Property FilesCopy(ByVal Index As Short) As String
        Get
            If Index <= NumFilesCopy Then
                FilesCopy = m_ArrayFilesCopy(Index)
            Else
                FilesCopy = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index <= NumFilesCopy Then
                m_ArrayFilesCopy(Index) = Value
            End If
        End Set
    End Property

    Public Property PastaCopy() As String
        Get
            PastaCopy = mvarPastaCopy
        End Get
        Set(ByVal Value As String)
            mvarPastaCopy = Value
        End Set
    End Property

    Public ReadOnly Property TemLimpeza() As Boolean
        Get
            TemLimpeza = mvarNumDirLimpar > 0
        End Get
    End Property

    ''' <summary>
    ''' Read-only, unlike the other counts, so the clean-up list changes only through AddDirLimpar
    ''' and Iniciar.
    ''' </summary>
    Public ReadOnly Property NumDirLimpar() As Integer
        Get
            NumDirLimpar = mvarNumDirLimpar
        End Get

    End Property

    ''' <summary>
    ''' Same 1-based rule as ListaBD, bounded by the clean-up count. There is no setter, so entries
    ''' cannot be replaced in place.
    ''' </summary>
    Public ReadOnly Property DirLimpar(ByVal Index As Short) As String
        Get
            If Index <= mvarNumDirLimpar Then
                DirLimpar = m_ArrayDirLimpar(Index)
            Else
                DirLimpar = ""
            End If
        End Get
    End Property

    Public ReadOnly Property TemZIP() As Boolean
        Get
            TemZIP = mvarNumFilesZip > 0
        End Get
    End Property


    Public Property NumFilesZip() As Integer
        Get
            NumFilesZip = mvarNumFilesZip
        End Get
        Set(ByVal Value As Integer)
            mvarNumFilesZip = Value
        End Set
    End Property

    ''' <summary>
    ''' Same 1-based rule as ListaBD, bounded by NumFilesZip.
    ''' </summary>
    Public Property FilesZIP(ByVal Index As Short) As String
        Get
            If Index <= NumFilesZip Then
                FilesZIP = m_ArrayFilesZIP(Index)
            Else
                FilesZIP = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index <= NumFilesZip Then
                m_ArrayFilesZIP(Index) = Value
            End If
        End Set
    End Property

    Public Property FicheiroZIP() As String
        Get
            FicheiroZIP = mvarFicheiroZIP
        End Get
        Set(ByVal Value As String)
            mvarFicheiroZIP = Value
        End Set
    End Property

    Public Property SenhaZIP() As String
        Get
            SenhaZIP = mvarSenhaZip
        End Get
        Set(ByVal Value As String)
            mvarSenhaZip = Value
        End Set
    End Property

    Public Property IncPastaZip() As Boolean
        Get
            IncPastaZip = mvarIncPastaZip
        End Get
        Set(ByVal Value As Boolean)
            mvarIncPastaZip = Value
        End Set
    End Property

    Public Property PrefixoBackup() As String
        Get
            PrefixoBackup = mvarPrefixoBackup
        End Get
        Set(ByVal Value As String)
            mvarPrefixoBackup = Value
        End Set
    End Property

    Public Property DiffBackup() As Boolean
        Get
            DiffBackup = mvarDiffBackup
        End Get
        Set(ByVal Value As Boolean)
            mvarDiffBackup = Value
        End Set
    End Property

    Public Property PastaBackup() As String
        Get
            PastaBackup = mvarPastaBackup
        End Get
        Set(ByVal Value As String)
            mvarPastaBackup = Value
        End Set
    End Property

    Public Property CriaSubPasta() As Boolean
        Get
            CriaSubPasta = mvarCriaSubPasta
        End Get
        Set(ByVal Value As Boolean)
            mvarCriaSubPasta = Value
        End Set
    End Property

    ''' <summary>
    ''' Used in seconds as both ConnectTimeout in GetConnectionString and CommandTimeout in
    ''' GerarBasedadosALL. Both accessors clamp the value to 45: setting 30 stores 45, and a field
    ''' below 45 reads as 45. So Iniciar's TempoCn = 0 leaves 45 until Iniciar later sets 120.
    ''' </summary>
    Public Property TempoCn() As Integer
        Get
            TempoCn = IIf(mvarTempoCn < 45, 45, mvarTempoCn)
        End Get
        Set(ByVal Value As Integer)
            If Value < 45 Then Value = 45
            mvarTempoCn = Value
        End Set
    End Property

    Public Property Erro() As Boolean
        Get
            Erro = mvarErro
        End Get
        Set(ByVal Value As Boolean)
            mvarErro = Value
        End Set
    End Property

    Public Property Ficheiro() As String
        Get
            Ficheiro = mvarFicheiro
        End Get
        Set(ByVal Value As String)
            mvarFicheiro = Value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Mensagem = mvarMensagem
        End Get
        Set(ByVal Value As String)
            mvarMensagem = Value
        End Set
    End Property

    Public Property Titulo() As String
        Get
            Titulo = mvarTitulo
        End Get
        Set(ByVal Value As String)
            mvarTitulo = Value
        End Set
    End Property
#End Region

#Region "email"

    Public Property EmailOnlyIfError() As Boolean
        Get
            EmailOnlyIfError = mvarEmailOnlyIfError
        End Get
        Set(ByVal Value As Boolean)
            mvarEmailOnlyIfError = Value
        End Set
    End Property

    Public Property EmailOnlyIfOK() As Boolean
        Get
            EmailOnlyIfOK = mvarEmailOnlyIfOK
        End Get
        Set(ByVal Value As Boolean)
            mvarEmailOnlyIfOK = Value
        End Set
    End Property

    Public Property EmailOnlyResumo() As Boolean
        Get
            EmailOnlyResumo = mvarEmailOnlyResumo
        End Get
        Set(ByVal Value As Boolean)
            mvarEmailOnlyResumo = Value
        End Set
    End Property

    Public Property EmailUse() As Boolean
        Get
            EmailUse = mvarEmailUse
        End Get
        Set(ByVal Value As Boolean)
            mvarEmailUse = Value
        End Set
    End Property

    Public Property EmailDestino() As String
        Get
            EmailDestino = mvarEmailDestino
        End Get

        Set(ByVal Value As String)
            mvarEmailDestino = Value
        End Set
    End Property

    Public Property EmailConta() As String
        Get
            EmailConta = mvarEmailConta
        End Get
        Set(ByVal Value As String)
            mvarEmailConta = Value
        End Set
    End Property

    Public Property EmailSenha() As String
        Get
            EmailSenha = mvarEmailsenha
        End Get
        Set(ByVal Value As String)
            mvarEmailsenha = Value
        End Set
    End Property

    Public Property EmailLogin() As String
        Get
            EmailLogin = mvarEmailLogin
        End Get
        Set(ByVal Value As String)
            mvarEmailLogin = Value
        End Set
    End Property

    Public Property EmailSMTP() As String
        Get
            EmailSMTP = mvarEmailSMTP
        End Get
        Set(ByVal Value As String)
            mvarEmailSMTP = Value
        End Set
    End Property

    Public Property EmailPort() As Integer
        Get
            EmailPort = mvarEmailPort
        End Get
        Set(ByVal Value As Integer)
            mvarEmailPort = Value
        End Set
    End Property

    Public Property EmailSSL() As Boolean
        Get
            EmailSSL = mvarEmailSSL
        End Get
        Set(ByVal Value As Boolean)
            mvarEmailSSL = Value
        End Set
    End Property

#End Region

#Region "SHEDULER"

    ''' <summary>
    ''' Next run date as last computed by GerarNextDate. Before the first call it returns the
    ''' placeholder that Iniciar puts in m_NextDateExe.
    ''' </summary>
    Public ReadOnly Property ShedulerDate() As Date
        Get
            ShedulerDate = m_NextDateExe
        End Get
    End Property

    Public Property ShedulerHora() As String
        Get
            ShedulerHora = mvarShedulerHora
        End Get
        Set(ByVal s As String)
            mvarShedulerHora = s
        End Set
    End Property

    ''' <summary>
    ''' ShedulerHora passed through UtilityFunctions.CvHoraMinutos. GerarNextDate compares this
    ''' number with UtilityFunctions.MyTimeMinutos to decide whether today's run time has already
    ''' passed.
    ''' </summary>
    Public ReadOnly Property ShedulerTime() As Integer
        Get
            ShedulerTime = UtilityFunctions.CvHoraMinutos(mvarShedulerHora)
        End Get
    End Property

    ''' <summary>
    ''' How this string is read depends on ShedulerType in GerarNextDate. For type 1 it is a day
    ''' interval. For type 2 it is a 7-character mask of "0"/"1", indexed by DayOfWeek with Sunday
    ''' at position 0. For any other type it is a day of the month.
    ''' </summary>
    Public Property ShedulerDay() As String
        Get
            ShedulerDay = mvarShedulerDay
        End Get
        Set(ByVal Value As String)
            mvarShedulerDay = Value
        End Set
    End Property

    ''' <summary>
    ''' Iniciar sets this to -1. Loading a TA=/G= line sets it to 0 or to the stored nonzero value.
    ''' GerarNextDate handles 1 and 2 as separate cases and treats every other value, -1 and 0
    ''' included, as monthly.
    ''' </summary>
    Public Property ShedulerType() As Integer
        Get
            ShedulerType = mvarShedulerType
        End Get
        Set(ByVal Value As Integer)
            mvarShedulerType = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' After two calls the array has slots 0 to 2, with the files at 1 and 2. ReDim Preserve keeps
    ''' the earlier entries while the array grows by one. The ByRef argument is only read.
    ''' </summary>
    Public Sub AddFileZIP(ByRef sFile As String)
        mvarNumFilesZip += 1
        ReDim Preserve m_ArrayFilesZIP(mvarNumFilesZip)
        m_ArrayFilesZIP(mvarNumFilesZip) = sFile
    End Sub

    ''' <summary>
    ''' Same growth pattern as AddFileZIP, for the files to copy into PastaCopy.
    ''' </summary>
    Public Sub AddFileCopy(ByRef sFile As String)
        mvarNumFilesCopy += 1
        ReDim Preserve m_ArrayFilesCopy(mvarNumFilesCopy)
        m_ArrayFilesCopy(mvarNumFilesCopy) = sFile
    End Sub

    ''' <summary>
    ''' Same growth pattern as AddFileZIP, for the folders that the clean-up step lists.
    ''' </summary>
    Public Sub AddDirLimpar(ByRef sDir As String)
        mvarNumDirLimpar += 1
        ReDim Preserve m_ArrayDirLimpar(mvarNumDirLimpar)
        m_ArrayDirLimpar(mvarNumDirLimpar) = sDir
    End Sub

    ''' <summary>
    ''' Same growth pattern as AddFileZIP. The name may hold * or ? wildcards, which
    ''' GerarBasedadosALL later expands.
    ''' </summary>
    Public Sub AddBD(ByRef sNomeBD As String)
        mvarNumBds += 1
        ReDim Preserve m_ArrayBDS(mvarNumBds)
        m_ArrayBDS(mvarNumBds) = sNomeBD
    End Sub

    ''' <summary>
    ''' Same growth pattern as AddFileZIP, for the expanded list. GerarBasedadosALL resets the count
    ''' and array before calling this in a loop.
    ''' </summary>
    Public Sub AddBDALL(ByRef sNomeBD As String)
        m_numBDsALL += 1
        ReDim Preserve m_ArrayBDsALL(m_numBDsALL)
        m_ArrayBDsALL(m_numBDsALL) = sNomeBD
    End Sub


    ''' <summary>
    ''' Adds to the single cloud list whatever the cloud type is. CloudTipo only decides which of
    ''' TemFTP, TemAZURE or TemRepS3 reports the list.
    ''' </summary>
    Public Sub AddFileFTP(ByRef sFile As String)
        mvarNumFilesCloud += 1
        ReDim Preserve m_ArrayFilesCloud(mvarNumFilesCloud)
        m_ArrayFilesCloud(mvarNumFilesCloud) = sFile
    End Sub

    ''' <summary>
    ''' Cloud types (enumCloud), matching the labels in MostraConfiguracao. A type applies only
    ''' when at least one cloud file is listed.
    ''' </summary>
    Public ReadOnly Property TemFTP() As Boolean
        Get
            TemFTP = mvarNumFilesCloud > 0 And mvarCloudTipo = enumCloud.Ftp
        End Get
    End Property

    Public ReadOnly Property TemAZURE() As Boolean
        Get
            TemAZURE = mvarNumFilesCloud > 0 And mvarCloudTipo = enumCloud.Azure
        End Get
    End Property

    Public ReadOnly Property TemRepS3() As Boolean
        Get
            TemRepS3 = mvarNumFilesCloud > 0 And mvarCloudTipo = enumCloud.S3
        End Get
    End Property

    Public Property NumFilesCloud() As Integer
        Get
            NumFilesCloud = mvarNumFilesCloud
        End Get
        Set(ByVal Value As Integer)
            mvarNumFilesCloud = Value
        End Set
    End Property

    Public Property CloudDestino() As String
        Get
            CloudDestino = mvarCloudDestino
        End Get
        Set(ByVal Value As String)
            mvarCloudDestino = Value
        End Set
    End Property

    ''' <summary>
    ''' The values of CloudTipo, as TemFTP, TemAZURE and TemRepS3 read them.
    ''' </summary>
    Public Enum enumCloud
        None = 0
        Ftp = 1
        Azure = 2
        S3 = 3
    End Enum

    Public Property CloudTipo() As Integer
        Get
            CloudTipo = mvarCloudTipo
        End Get
        Set(ByVal Value As Integer)
            mvarCloudTipo = Value
        End Set
    End Property

    Public Property CloudUser() As String
        Get
            CloudUser = mvarCloudUser
        End Get
        Set(ByVal Value As String)
            mvarCloudUser = Value
        End Set
    End Property

    Public Property CloudSenha() As String
        Get
            CloudSenha = mvarCloudSenha
        End Get
        Set(ByVal Value As String)
            mvarCloudSenha = Value
        End Set
    End Property

    Public Property S3AccessKey() As String
        Get
            S3AccessKey = mvarS3Accesskey
        End Get
        Set(ByVal Value As String)
            mvarS3Accesskey = Value
        End Set
    End Property

    Public Property S3Secretkey() As String
        Get
            S3Secretkey = mvarS3Secretkey
        End Get
        Set(ByVal Value As String)
            mvarS3Secretkey = Value
        End Set
    End Property

    Public Property S3EndPoint() As String
        Get
            S3EndPoint = mvarS3EndPointkey
        End Get
        Set(ByVal Value As String)
            mvarS3EndPointkey = Value
        End Set
    End Property

    Public Property S3Bucket() As String
        Get
            S3Bucket = mvarS3Bucket
        End Get
        Set(ByVal Value As String)
            mvarS3Bucket = Value
        End Set
    End Property

    Public Property S3Region() As String
        Get
            S3Region = mvarS3Region
        End Get
        Set(ByVal Value As String)
            mvarS3Region = Value
        End Set
    End Property

    Public Property S3Pasta() As String
        Get
            S3Pasta = mvarS3Pasta
        End Get
        Set(ByVal Value As String)
            mvarS3Pasta = Value
        End Set
    End Property

    Public Property S3Deldays() As Integer
        Get
            S3Deldays = mvarS3DelDays
        End Get
        Set(ByVal Value As Integer)
            mvarS3DelDays = Value
        End Set
    End Property

    Public Property FilesCloud(ByVal Index As Short) As String
        Get
            If Index <= NumFilesCloud Then
                FilesCloud = m_ArrayFilesCloud(Index)
            Else
                FilesCloud = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index <= NumFilesCloud Then
                m_ArrayFilesCloud(Index) = Value
            End If
        End Set
    End Property

    Public Property CpyDiferencial() As Boolean
        Get
            CpyDiferencial = mvarCpDiferencial
        End Get
        Set(ByVal Value As Boolean)
            mvarCpDiferencial = Value
        End Set
    End Property

    ''' <summary>
    ''' Reflects the bFreeware flag of the last LoadConfiguracao call. Iniciar and Clonar reset it
    ''' to False.
    ''' </summary>
    Public ReadOnly Property ModoFreeware() As Boolean
        Get
            Return m_ModoFreeware
        End Get
    End Property

    ''' <summary>
    ''' Restores defaults for every setting and empties every list. Each count is zeroed before its
    ''' array is re-dimensioned to that count, which leaves one unused slot 0 per list.
    ''' LoadConfiguracao and Clonar both call this first, so a key missing from the file, or a field
    ''' Clonar does not copy, keeps the default set here.
    ''' </summary>
    Public Sub Iniciar()

        m_ModoFreeware = False

        CompressBD = False
        Erro = False
        Ficheiro = ""
        FicheiroZIP = ""
        mvarSenhaZip = ""
        mvarIncPastaZip = True
        PastaCopy = ""
        Mensagem = ""

        PrefixoBackup = ""
        PastaBackup = ""
        DiffBackup = False
        CriaSubPasta = False
        PosBackup = 0

        NumBds = 0
        NumFilesCopy = 0
        CpyDiferencial = False
        NumFilesZip = 0

        mvarNumFilesCloud = 0

        mvarCloudDestino = ""
        mvarCloudSenha = ""
        mvarCloudUser = ""

        mvarS3Accesskey = ""
        mvarS3Secretkey = ""
        mvarS3EndPointkey = ""
        mvarS3Region = ""
        mvarS3Bucket = ""
        mvarS3Pasta = ""
        mvarS3DelDays = 0

        ' The TempoCn setter clamps 0 to 45. The value is then overwritten with 120 further down.
        TempoCn = 0
        Titulo = "Processar backups/cópias"
        ReDim m_ArrayFilesZIP(NumFilesZip)
        ReDim m_ArrayFilesCopy(NumFilesCopy)
        ReDim m_ArrayFilesCloud(NumFilesCloud)
        ReDim m_ArrayBDS(NumBds)
        Server = ""
        Senha = ""
        User = ""
        m_Msg = ""
        mvarNDias = 0
        mvarNumDirLimpar = 0
        ReDim m_ArrayDirLimpar(NumDirLimpar)

        TempoCn = 120
        ' The cloud type defaults to Ftp. A file with VU= lines but no ZU= line is therefore
        ' reported by TemFTP.
        mvarCloudTipo = enumCloud.Ftp

        mvarShedulerDay = CStr(1)
        ' -1 sends GerarNextDate to its Case Else branch, the monthly rule driven by ShedulerDay
        ' "1".
        mvarShedulerType = -1
        mvarShedulerUse = False
        mvarShedulerHora = "00:00"

        mvarEmailConta = ""
        mvarEmailDestino = ""
        mvarEmailLogin = ""
        mvarEmailsenha = ""

        mvarEmailSMTP = ""
        mvarEmailOnlyIfError = False
        mvarEmailOnlyIfOK = False
        mvarEmailOnlyResumo = False
        mvarEmailUse = False

        mvarEmailSSL = False
        ' Nothing assigned to an Integer becomes 0, so the port is 0 until a 7W= line sets it.
        mvarEmailPort = Nothing

        ' Placeholder start values for both schedule dates. ShedulerDate returns this until
        ' GerarNextDate has run.
        m_LastDateExe = DateSerial(1900, 1, 1)
        m_NextDateExe = DateSerial(1900, 1, 1)

        m_ShedulerON = False

        m_numBDsALL = 0

        ' The expanded list is reset directly on its field, because no public Add or count setter
        ' clears it.
        ReDim m_ArrayBDsALL(0)

    End Sub

    ''' <summary>
    ''' The machine id keys the cloud passwords that the configuration saves and loads; Iniciar
    ''' keeps it.
    ''' </summary>
    Public Sub New(ByVal sHaspID As String)
        Iniciar()
        m_HaspID = sHaspID
    End Sub

    ''' <summary>
    ''' Appends s and a line break to m_Msg. Nothing is written out until MostraConfiguracao returns
    ''' the buffer.
    ''' </summary>
    Private Sub AddInfo(ByRef s As String)
        m_Msg += s & vbNewLine
    End Sub

    ''' <summary>
    ''' Returns True when Nome contains %, * or ? anywhere; InStr gives 0 for a missing character,
    ''' so a sum above 0 means at least one was found. It also rewrites Nome in place to SQL LIKE
    ''' syntax: "Prod*" becomes "Prod%" and "Prod?" becomes "Prod_". A name without any of the three
    ''' is left unchanged and gives False.
    ''' </summary>
    Private Function PesquisaEspeciaisAltera(ByRef Nome As String) As Boolean
        If (InStr(1, Nome, "%") + InStr(1, Nome, "*") + InStr(1, Nome, "?")) > 0 Then
            Nome = Replace(Nome, "*", "%")
            Nome = Replace(Nome, "?", "_")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scans back from the end to the last backslash and returns everything after it.
    ''' "C:\Dados\a.bak" gives "a.bak". A string with no backslash leaves i at 0, so Mid(s, 1)
    ''' returns the whole string.
    ''' </summary>
    Private Function GetName(ByRef s As String) As String
        Dim i As Short
        i = Len(s)
        Do While i >= 1
            If Mid(s, i, 1) = "\" Then Exit Do
            i = i - 1
        Loop
        Return Mid(s, i + 1)
    End Function

    ''' <summary>
    ''' Returns the text before the last backslash, but keeps the backslash when a colon comes just
    ''' before it, so a drive root stays valid. "C:\a.bak" gives "C:\", "C:\Dados\a.bak" gives
    ''' "C:\Dados", and "\a.bak" gives an empty string.
    ''' </summary>
    Private Function GetPath(ByRef s As String) As String
        Dim i As Short
        i = Len(s)
        Do While i >= 1
            If Mid(s, i, 1) = "\" Then Exit Do
            i = i - 1
        Loop
        If i > 1 Then
            If Mid(s, i - 1, 1) = ":" Then Return Left(s, i) Else Return Left(s, i - 1)
        Else
            Return Left(s, i - 1)
        End If
    End Function

    ''' <summary>
    ''' Reverses CodificarSenha. Text that starts with "[SS]" is decrypted by Cls2001Criptar or, if
    ''' that reports invalid, by cls0000Criptar, using the key in sChave. The character shift
    ''' applied during encoding is then undone. Text without the prefix is returned exactly as
    ''' stored. Prefixed text that neither class can validate gives an empty string.
    ''' </summary>
    Private Function DescodificarSenha(ByRef MySenha As String, ByVal sChave As String) As String
        'Vai desencriptar com 2001 ou com cls0000
        Dim Cls2001 As Cls2001Criptar
        Dim Cls0000 As cls0000Criptar

        Dim Str1 As String
        Dim Posit1 As Short
        Dim number As Short

        Dim TextCrypt As String
        Dim UseDescript2001 As Boolean

        Cls2001 = New Cls2001Criptar
        Cls0000 = New cls0000Criptar

        TextCrypt = MySenha
        DescodificarSenha = MySenha
        ' Only values carrying the marker added by CodificarSenha are decoded; any other text is
        ' treated as plain and returned unchanged.
        If Mid(TextCrypt, 1, 4) = "[SS]" Then

            TextCrypt = Mid(TextCrypt, 5)

            UseDescript2001 = True

            'Inicialmente vamos tentar com 2001
            Cls2001.DoDescrypta(TextCrypt, sChave)
            ' Cls2001Criptar is tried first and cls0000Criptar second, because CodificarSenha may
            ' have used either one depending on the clock.
            If Cls2001.Valido = False Then

                'não resultou, vamos tentar com 0000
                Cls0000.DoDescrypta(TextCrypt, sChave)
                If Cls0000.Valido = True Then
                    TextCrypt = Cls0000.Texto
                Else
                    'não resultou,usa entrada
                    UseDescript2001 = False
                End If
            Else
                TextCrypt = Cls2001.Texto
            End If

            If UseDescript2001 = True Then
                'Ok
                number = Val(Left(TextCrypt, 2)) Mod 7
                ' Length minus 4 drops the two leading seconds digits and the two trailing minutes
                ' digits, leaving only the shifted password characters.
                Str1 = Mid(TextCrypt, 3, Len(TextCrypt) - 4)
                TextCrypt = ""
                For Posit1 = 1 To Len(Str1)
                    TextCrypt = TextCrypt & Chr(Asc(Mid(Str1, Posit1, 1)) + number)
                Next
            Else
                'não foi desencriptado
                TextCrypt = ""
            End If
            DescodificarSenha = TextCrypt

        End If

    End Function

    ''' <summary>
    ''' Encodes a password for the configuration file. The current seconds, taken from TimeString in
    ''' "HH:mm:ss", set a shift of 0 to 6. Each character's code is lowered by that shift, the
    ''' seconds are prepended and the minutes appended, the result is encrypted, and "[SS]" is put
    ''' in front. An empty input is returned unchanged, so empty passwords are saved empty.
    ''' </summary>
    Private Function CodificarSenha(ByRef MySenha As String, ByVal sChave As String) As String

        'Vai Codificar com 2001 ou com 0000 (cls0000)
        Dim Cls2001 As Cls2001Criptar
        Dim Cls0000 As cls0000Criptar

        Dim s As String
        Dim Posit1 As Short
        Dim number As Short
        Dim sInput As String


        Cls2001 = New Cls2001Criptar
        Cls0000 = New cls0000Criptar

        sInput = MySenha

        'Númerico
        If Len(sInput) >= 1 Then
            ' Mid(TimeString, 7, 2) is the seconds. At 45 seconds the prefix is "45" and the shift
            ' is 45 Mod 7 = 3, so "abc" becomes "45^_`" before the minutes are appended. The same
            ' password saved at another second gives different file text.
            s = Mid(TimeString, 7, 2)
            number = Val(Mid(TimeString, 7, 2)) Mod 7

            For Posit1 = 1 To Len(sInput)
                s = s & Chr(Asc(Mid(sInput, Posit1, 1)) - number)
            Next Posit1

            ' The two minutes digits pad the end. DescodificarSenha removes them by length alone,
            ' so their value is never checked.
            s = s & Mid(TimeString, 4, 2)

            ' Shifts 4 to 6 use Cls2001Criptar and shifts 0 to 3 use cls0000Criptar.
            ' DescodificarSenha tries both, so either can be read back.
            If number > 3 Then
                Cls2001.DoEncrypta(s, sChave)
                s = Cls2001.Texto
            Else
                Cls0000.DoEncrypta(s, sChave)
                s = Cls0000.Texto
            End If

            ' The "[SS]" marker is what DescodificarSenha tests to tell encoded values from plain
            ' ones.
            sInput = "[SS]" & s
        End If
        CodificarSenha = sInput

    End Function

    ''' <summary>
    ''' Reads a KEY=value file, by default Copy.txt beside the executable, into this instance, and
    ''' returns False if any exception occurs. bFreeware limits which keys and how many list entries
    ''' are kept. With bProcessar True, the date tokens ![D], ![M], ![T] and ![S] in paths and
    ''' prefixes are replaced by today's values. With False they stay literal, so an editor can save
    ''' them back unchanged. Keys not present keep Iniciar's defaults.
    ''' </summary>
    Public Function LoadConfiguracao(ByRef bFreeware As Boolean, ByRef bProcessar As Boolean, Optional ByVal sFile As String = "") As Boolean

        Dim sCod As String
        Dim sTexto As String
        Dim ss As String
        Dim sTmp As String
        Dim primeiraLetra As String

        'VARIAVEIS PARA PROCESSAR
        Dim dDataSEG As String
        Dim dDataSEM As String
        Dim dDataSEH As String
        Dim dDataSET As String

        Dim bRet As Boolean

        Dim nret As Integer

        Dim Fin As FileStream
        Dim s As StreamReader
        bRet = True

        ' Iniciar must come first. It clears the lists and m_ModoFreeware, which is set right
        ' after from the argument.
        Iniciar()

        m_ModoFreeware = bFreeware

        Try

            'Processar
            dDataSEG = CStr(Format(Today, "yyyyMMdd"))
            ' Token values are computed once per load: ![D]/![d] becomes yyyyMMdd, ![M]/![m]
            ' becomes yyyyMM, and ![T]/![t] becomes HHmm of the current time. The Replace calls
            ' take out "/", "-", "." and ":" from each value.
            dDataSEG = Replace(dDataSEG, "/", "")
            dDataSEG = Replace(dDataSEG, "-", "")
            dDataSEG = Replace(dDataSEG, ".", "")
            dDataSEG = Replace(dDataSEG, ":", "")

            dDataSEM = CStr(Format(Today, "yyyyMM"))
            dDataSEM = Replace(dDataSEM, "/", "")
            dDataSEM = Replace(dDataSEM, "-", "")
            dDataSEM = Replace(dDataSEM, ".", "")
            dDataSEM = Replace(dDataSEM, ":", "")

            dDataSEH = CStr(Format(TimeOfDay, "HHmm"))
            dDataSEH = Replace(dDataSEH, "/", "")
            dDataSEH = Replace(dDataSEH, "-", "")
            dDataSEH = Replace(dDataSEH, ".", "")
            dDataSEH = Replace(dDataSEH, ":", "")

            ' DayOfWeek counts Sunday as 0, so ![S] runs from "1" on Sunday to "7" on Saturday. A
            ' Wednesday gives "4".
            dDataSET = (Today.DayOfWeek + 1).ToString()

            ' A blank or whitespace-only sFile falls back to Copy.txt in the application folder.
            ' GravarConfiguracao uses the same default.
            If sFile.Trim.Length = 0 Then
                sFile = My.Application.Info.DirectoryPath & "\Copy.txt"
            End If

            Fin = New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' Encoding.Default is used only when the file has no byte order mark. The StreamReader
            ' detects a BOM, which lets it read the Unicode files GravarConfiguracao writes.
            s = New StreamReader(Fin, System.Text.Encoding.Default)
            s.BaseStream.Seek(0, SeekOrigin.Begin)
            While s.Peek() > -1
                sTexto = s.ReadLine()
                ' Keys have either one letter or two characters before "=", and are matched
                ' without regard to case. For "s=Srv" the second character is "=", so the key is
                ' "S=" and the value starts at character 3. For "S1=abc" the second character is
                ' "1", so the key becomes "S1=" and the value starts at character 4. Values keep
                ' their case.
                sCod = UCase(Left(sTexto, 2))
                sTmp = UCase(Left(sTexto, 3))
                ' Despite the name, this is the second character of the line; it decides between
                ' the two key forms.
                primeiraLetra = sCod.Substring(1, 1)

                If primeiraLetra = "=" Then
                    ss = Mid(sTexto, 3)
                Else
                    ss = Mid(sTexto, 4)
                    sCod = sTmp
                End If

                Select Case sCod

                    Case "T=", "TT="
                        Titulo = ss

                    Case "S=", "SS="
                        Server = ss

                    Case "U=", "US="
                        User = ss

                    ' The stored text goes to the field first, and the property is then set to its
                    ' decoded form. A value without "[SS]" is kept as written.
                    Case "P=", "PS="
                        mvarSenha = ss
                        Senha = DescodificarSenha(mvarSenha, "sa")


                    Case "W=", "WS="
                        ' A non-numeric value gives 0 through Val. The check below and the TempoCn
                        ' setter both raise it to 45.
                        TempoCn = Val(ss & "")
                        If TempoCn < 45 Then
                            TempoCn = 45
                        End If

                    ' Outside freeware every B= line is appended. In freeware only the first name
                    ' without wildcards is kept. A pattern line leaves NumBds at 0, so a later
                    ' plain name can still be added.
                    Case "B=", "BS="
                        If bFreeware = False Then
                            AddBD(ss)
                        Else
                            If NumBds = 0 Then
                                'Em freeware apenas adiciona 1 Base de dados (Se não for com *)
                                Dim sNome As String = ss
                                ss = ss.Replace("*", "%")
                                ss = ss.Replace("?", "_")

                                ' After * and ? are converted, any % or _ marks the name as a
                                ' pattern. That includes a name that literally contains an
                                ' underscore, which freeware therefore rejects.
                                If ss.IndexOf("%") = -1 And ss.IndexOf("_") = -1 Then
                                    'Não tem % em nenhuma posição
                                    AddBD(sNome)
                                End If

                            End If
                        End If

                    ' Only the value 1 turns on differential backups; any other text gives False.
                    Case "BD="
                        DiffBackup = Val(ss & "") = 1
                    ' The single-key form holds both folder and prefix. "C:\Bk\Pre_" gives prefix
                    ' "Pre_" and folder "C:\Bk". With no backslash the one piece becomes both the
                    ' prefix and the folder, because itm(0) is reused and the join loop does not
                    ' run.
                    Case "L="
                        If ss.Trim.Length <> 0 Then
                            Dim itm() As String = ss.Split("\"c)
                            ss = itm(itm.Length - 1)

                            ' Tokens are replaced only in the prefix part. The folder part is
                            ' rebuilt from the original pieces and keeps any token literally.
                            If bProcessar Then
                                ss = Replace(ss, "![D]", dDataSEG)
                                ss = Replace(ss, "![d]", dDataSEG)

                                ss = Replace(ss, "![M]", dDataSEM)
                                ss = Replace(ss, "![m]", dDataSEM)

                                ss = Replace(ss, "![T]", dDataSEH)
                                ss = Replace(ss, "![t]", dDataSEH)

                                ss = Replace(ss, "![S]", dDataSET)
                                ss = Replace(ss, "![s]", dDataSET)
                            End If

                            PrefixoBackup = ss

                            ' The folder is every piece except the last, joined again with
                            ' backslashes. A trailing backslash makes the last piece empty, so the
                            ' prefix becomes "".
                            ss = itm(0)
                            For nret = 1 To itm.Length - 2
                                ss &= "\" & itm(nret)
                            Next nret
                            PastaBackup = ss
                        Else
                            ' A blank L= line clears the prefix and leaves PastaBackup as it was.
                            PrefixoBackup = ss
                        End If
                    ' Three-letter form of the prefix, written by GravarConfiguracao together with
                    ' DS= for the folder; unlike L= it is not split.
                    Case "LS="
                        If bProcessar Then
                            ss = Replace(ss, "![D]", dDataSEG)
                            ss = Replace(ss, "![d]", dDataSEG)

                            ss = Replace(ss, "![M]", dDataSEM)
                            ss = Replace(ss, "![m]", dDataSEM)

                            ss = Replace(ss, "![T]", dDataSEH)
                            ss = Replace(ss, "![t]", dDataSEH)

                            ss = Replace(ss, "![S]", dDataSET)
                            ss = Replace(ss, "![s]", dDataSET)
                        End If
                        PrefixoBackup = ss

                    Case "DS="
                        PastaBackup = ss

                    ' The string is converted implicitly to Short. Non-numeric text raises an
                    ' error, and the Catch then ends the whole load with False.
                    Case "OS="
                        PosBackup = ss & ""
                    ' Any value, even "0", turns compression on. GravarConfiguracao writes this
                    ' key only when the flag is True.
                    Case "@=", "@S="
                        CompressBD = True
                    Case "XS="
                        ' CInt raises on non-numeric text, which makes the load fail. Only 1 gives
                        ' True.
                        CriaSubPasta = (CInt(ss) = 1)

                    Case "F=", "FZ="
                        If bProcessar Then
                            ss = Replace(ss, "![D]", dDataSEG)
                            ss = Replace(ss, "![d]", dDataSEG)

                            ss = Replace(ss, "![M]", dDataSEM)
                            ss = Replace(ss, "![m]", dDataSEM)

                            ss = Replace(ss, "![T]", dDataSEH)
                            ss = Replace(ss, "![t]", dDataSEH)

                            ss = Replace(ss, "![S]", dDataSET)
                            ss = Replace(ss, "![s]", dDataSET)
                        End If

                        ' Outside freeware every zip source is appended. In freeware only the
                        ' first one is kept, whatever it contains.
                        If bFreeware = False Or NumFilesZip = 0 Then
                            AddFileZIP(ss)
                        End If

                    Case "D=", "DZ="
                        If bProcessar Then
                            ss = Replace(ss, "![D]", dDataSEG)
                            ss = Replace(ss, "![d]", dDataSEG)

                            ss = Replace(ss, "![M]", dDataSEM)
                            ss = Replace(ss, "![m]", dDataSEM)

                            ss = Replace(ss, "![T]", dDataSEH)
                            ss = Replace(ss, "![t]", dDataSEH)

                            ss = Replace(ss, "![S]", dDataSET)
                            ss = Replace(ss, "![s]", dDataSET)
                        End If
                        FicheiroZIP = ss
                    ' Same two-step pattern as the SQL password, with the zip key text.
                    Case "SZ="
                        mvarSenhaZip = ss
                        SenhaZIP = DescodificarSenha(mvarSenhaZip, "GoGo")
                    Case "PZ="
                        ' Iniciar defaults this to True, but a PZ= line sets it;
                        ' GravarConfiguracao always writes one.
                        IncPastaZip = (CInt(ss) = 1)
                    Case "A=", "AC="
                        PastaCopy = ss

                    Case "C=", "CC="
                        If bProcessar Then
                            ss = Replace(ss, "![D]", dDataSEG)
                            ss = Replace(ss, "![d]", dDataSEG)

                            ss = Replace(ss, "![M]", dDataSEM)
                            ss = Replace(ss, "![m]", dDataSEM)

                            ss = Replace(ss, "![T]", dDataSEH)
                            ss = Replace(ss, "![t]", dDataSEH)

                            ss = Replace(ss, "![S]", dDataSET)
                            ss = Replace(ss, "![s]", dDataSET)
                        End If

                        ' Same freeware limit as the zip list: only the first copy source is kept.
                        If bFreeware = False Or NumFilesCopy = 0 Then
                            AddFileCopy(ss)
                        End If

                    Case "CD="
                        CpyDiferencial = (CInt(ss) = 1)

                    ' Recognised and ignored; this key sets nothing.
                    Case "E=", "FE="

                    Case "N=", "NE="
                        ' A non-numeric value becomes 0.
                        nDias = Val(ss & "")

                    Case "PE="
                        ' Same freeware limit as the zip and copy lists.
                        If bFreeware = False Or NumDirLimpar = 0 Then
                            AddDirLimpar(ss)
                        End If

                    ' A value of 0 turns scheduling off. Any other number, negative ones included,
                    ' is stored and turns it on.
                    Case "G=", "TA="
                        Dim valor As Integer = CInt(Val(ss & ""))
                        Select Case valor
                            Case 0
                                mvarShedulerType = 0
                                mvarShedulerUse = False
                            Case Else
                                mvarShedulerType = valor
                                mvarShedulerUse = True
                        End Select

                    Case "H=", "HA="
                        ' Only a 5-character value with ":" in the third position, such as
                        ' "07:15", is accepted. "7:15" has 4 characters and becomes "00:30".
                        If ss.Length = 5 AndAlso ss.Substring(2, 1) = ":" Then
                            mvarShedulerHora = Trim(ss)
                        Else
                            mvarShedulerHora = "00:30"
                        End If

                    ' Stored unchecked. GerarNextDate reads it as an interval, a weekday mask or a
                    ' day of the month, depending on ShedulerType.
                    Case "I=", "DA="
                        mvarShedulerDay = ss

                    Case "M=", "1E=" 'EmailUse
                        ' In freeware, Continue While jumps to the next line. All e-mail keys
                        ' below are therefore ignored and keep Iniciar's defaults.
                        If bFreeware = True Then Continue While
                        mvarEmailUse = Val(ss) = 1

                    Case "Q=", "2E=" 'EmailOnlyIfError
                        If bFreeware = True Then Continue While
                        mvarEmailOnlyIfError = Val(ss) = 1

                    Case "R=", "3E=" 'EmailOnlyIfOK
                        If bFreeware = True Then Continue While
                        mvarEmailOnlyIfOK = Val(ss) = 1

                    Case "4E=" 'EmailOnlyResumo
                        If bFreeware = True Then Continue While
                        mvarEmailOnlyResumo = Val(ss) = 1

                    Case "1=", "1W=" 'EmailSMTP
                        If bFreeware = True Then Continue While
                        mvarEmailSMTP = ss

                    Case "2=", "2W=" 'EmailLogin
                        If bFreeware = True Then Continue While
                        mvarEmailLogin = ss

                    Case "3=", "3W=" 'EmailSenha
                        If bFreeware = True Then Continue While
                        ' Decoded with the e-mail key text; a plain value without "[SS]" is kept
                        ' as it is.
                        mvarEmailsenha = DescodificarSenha(ss, "email")

                    Case "4=", "4W=" 'EmailConta
                        If bFreeware = True Then Continue While
                        mvarEmailConta = ss

                    Case "5=", "5W=" 'EmailDestino
                        If bFreeware = True Then Continue While
                        mvarEmailDestino = ss

                    Case "6W=" 'EmailSSL
                        If bFreeware = True Then Continue While
                        mvarEmailSSL = Val(ss) = 1

                    Case "7W=" ' Port
                        If bFreeware = True Then Continue While
                        ' The string is converted implicitly to Integer, and non-numeric text
                        ' fails the load.
                        mvarEmailPort = ss & ""


                    Case "J=", "JU=" 'VU_Destino
                        ' Freeware skips the shared FTP/Azure destination, user and password keys,
                        ' and the cloud file list.
                        If bFreeware = True Then Continue While
                        mvarCloudDestino = ss


                    Case "K=", "KU=" 'VU_User
                        If bFreeware = True Then Continue While
                        mvarCloudUser = ss

                    Case "O=", "OU=" 'VU_Senha
                        If bFreeware = True Then Continue While
                        ' The key text includes m_HaspID, the same text GravarConfiguracao uses
                        ' when writing OU=.
                        mvarCloudSenha = DescodificarSenha(ss, "WEB" & m_HaspID)

                    Case "V=", "VU=" 'VU_File
                        If bFreeware = True Then Continue While
                        If bProcessar Then
                            ss = Replace(ss, "![D]", dDataSEG)
                            ss = Replace(ss, "![d]", dDataSEG)

                            ss = Replace(ss, "![M]", dDataSEM)
                            ss = Replace(ss, "![m]", dDataSEM)

                            ss = Replace(ss, "![T]", dDataSEH)
                            ss = Replace(ss, "![t]", dDataSEH)

                            ss = Replace(ss, "![S]", dDataSET)
                            ss = Replace(ss, "![s]", dDataSET)
                        End If
                        ' Each VU= line is appended with no count limit; in freeware the whole key
                        ' is skipped above.
                        AddFileFTP(ss)


                    Case "Z=", "ZU=" 'ZU_Tipo
                        If bFreeware = True Then Continue While
                        ' The number is stored unchecked. Only 1, 2 and 3 match a Tem* property,
                        ' so any other value hides the cloud list in MostraConfiguracao.
                        mvarCloudTipo = CInt(ss & "")

                    Case "S1=" 'S3-Acessekey
                        ' Unlike S2=, this key and S3= to S7= carry no freeware check, so they are
                        ' read in both modes.
                        mvarS3Accesskey = ss

                    Case "S2=" 'S3Secretkey
                        If bFreeware = True Then Continue While
                        ' Decoded with a key text that includes m_HaspID, matching what
                        ' GravarConfiguracao writes for S2=.
                        mvarS3Secretkey = DescodificarSenha(ss, "3S3" & m_HaspID)

                    Case "S3=" 'S3EndPoint
                        mvarS3EndPointkey = ss

                    Case "S4=" 'S3Bucket
                        mvarS3Bucket = ss

                    Case "S5=" 'S3Region
                        mvarS3Region = ss

                    Case "S6=" 'S3Pasta
                        mvarS3Pasta = ss

                    Case "S7=" 'S3Del
                        ' The string is converted implicitly to Integer. A value above 0 adds the
                        ' removal line to MostraConfiguracao.
                        mvarS3DelDays = ss

                End Select

            End While

            ' Closing the FileStream releases the file; the StreamReader only wraps it.
            Fin.Close()

        Catch ex As Exception
            ' Errors are reported through Erro and Mensagem as well as the return value. Settings
            ' read before the failing line stay in place.
            bRet = False
            Erro = True
            Mensagem = "Ler configuração:" & ex.Message
            If Fin IsNot Nothing Then Fin.Close()
        End Try

        LoadConfiguracao = bRet

    End Function


    ''' <summary>
    ''' Builds a SQL Server login connection string to the Master catalog from Server, User, the
    ''' decoded Senha and TempoCn. GerarBasedadosALL uses it, and it needs at least 45 seconds of
    ''' timeout because of the TempoCn clamp.
    ''' </summary>
    Public Function GetConnectionString() As String
        Dim DB As New SqlConnectionStringBuilder
        With DB
            .DataSource = Server
            .InitialCatalog = "Master"
            .UserID = User
            .Password = Senha
            .ConnectTimeout = TempoCn.ToString
        End With
        Return DB.ConnectionString
    End Function

    ''' <summary>
    ''' Writes every setting to sFile, by default Copy.txt in the application folder, replacing any
    ''' existing file. Only the three-character key forms are written. Passwords are encoded with
    ''' the same key texts that LoadConfiguracao decodes with. Values are written as held in memory,
    ''' so after a load with bProcessar True the date tokens are already replaced and a save would
    ''' store the expanded text.
    ''' </summary>
    Public Function GravarConfiguracao(Optional ByVal sFile As String = "") As Boolean

        Dim sFicheiro As String

        Dim fso As StreamWriter = Nothing

        Dim ret As Boolean

        sFicheiro = My.Application.Info.DirectoryPath & "\Copy.txt"
        ret = True
        Try

            If sFile.Trim().Length = 0 Then
                sFile = sFicheiro
            End If

            'Abre ficheiro para escrita
            fso = New StreamWriter(sFile, False, System.Text.Encoding.Unicode)
            ' The writer uses Unicode with a byte order mark, which LoadConfiguracao's reader
            ' detects. Optional text settings are written only when not empty.
            If Titulo.Length > 0 Then
                fso.WriteLine("TT=" & Titulo)
            End If
            If Server.Length > 0 Then
                fso.WriteLine("SS=" & Server)
            End If
            If User.Length > 0 Then
                fso.WriteLine("US=" & User)
            End If
            If Senha.Length > 0 Then
                ' Senha holds the decoded password, so it is encoded again here. Because
                ' CodificarSenha depends on the clock, each save gives different text.
                fso.WriteLine("PS=" & CodificarSenha(Senha, "sa"))
            End If
            Dim iLoop As Integer
            Dim nCount As Integer
            ' One BS= line per database, in list order, read through the 1-based default property.
            nCount = NumBds
            If nCount > 0 Then
                For iLoop = 1 To nCount
                    fso.WriteLine("BS=" & ListaBD(iLoop))
                Next iLoop
            End If
            ' The prefix and folder are saved as separate LS= and DS= lines, never in the combined
            ' L= form.
            If PrefixoBackup.Length > 0 Then
                fso.WriteLine("LS=" & PrefixoBackup)
            End If
            If PastaBackup.Length > 0 Then
                fso.WriteLine("DS=" & PastaBackup)
            End If
            If CompressBD = True Then
                fso.WriteLine("@S=" & "1")
            End If
            If CriaSubPasta = True Then
                fso.WriteLine("XS=" & "1")
            End If
            ' Flags are written both ways here so a reload sets them explicitly. CompressBD and
            ' CriaSubPasta appear only when True.
            If DiffBackup = True Then
                fso.WriteLine("BD=" & "1")
            Else
                fso.WriteLine("BD=" & "0")
            End If

            fso.WriteLine("OS=" & PosBackup.ToString())
            ' TempoCn reads back as at least 45.
            fso.WriteLine("WS=" & CStr(TempoCn))

            nCount = NumFilesZip
            If nCount > 0 Then
                For iLoop = 1 To nCount
                    fso.WriteLine("FZ=" & CStr(FilesZIP(iLoop)))
                Next iLoop
            End If
            If FicheiroZIP.Length > 0 Then
                fso.WriteLine("DZ=" & FicheiroZIP)
            End If
            If SenhaZIP.Length > 0 Then
                fso.WriteLine("SZ=" & CodificarSenha(SenhaZIP, "GoGo"))
            End If
            ' The flag is written both ways because Iniciar defaults it to True, and a missing PZ=
            ' line would bring back True.
            If IncPastaZip = True Then
                fso.WriteLine("PZ=" & "1")
            Else
                fso.WriteLine("PZ=" & "0")
            End If

            nCount = NumFilesCopy
            If nCount > 0 Then
                For iLoop = 1 To nCount
                    fso.WriteLine("CC=" & FilesCopy(iLoop))
                Next iLoop
            End If
            If PastaCopy.Length > 0 Then
                fso.WriteLine("AC=" & PastaCopy)
            End If
            ' CD= is tied to a copy folder being set, so without one the differential-copy flag is
            ' not saved.
            If PastaCopy.Length > 0 Then
                fso.WriteLine("CD=" & IIf(CpyDiferencial, "1", "0"))
            End If

            'Opções So para versões não freeware
            fso.WriteLine("ZU=" & CloudTipo.ToString())

            ' The cloud list is written for any cloud type. LoadConfiguracao then reads it only
            ' outside freeware.
            nCount = NumFilesCloud
            If nCount > 0 Then
                For iLoop = 1 To nCount
                    fso.WriteLine("VU=" & FilesCloud(iLoop))
                Next iLoop
            End If

            ' Credentials are written only for the current cloud type. FTP and Azure share the
            ' "JU"/"KU"/"OU" fields, and S3 uses the S1 to S7 fields.
            If CloudTipo = enumCloud.Ftp Or CloudTipo = enumCloud.Azure Then

                If CloudDestino.Length > 0 Then
                    fso.WriteLine("JU=" & CloudDestino)
                End If
                If CloudUser.Length > 0 Then
                    fso.WriteLine("KU=" & CloudUser)
                End If
                If CloudSenha.Length > 0 Then
                    fso.WriteLine("OU=" & CodificarSenha(CloudSenha, "WEB" & m_HaspID))
                End If
            ElseIf CloudTipo = enumCloud.S3 Then
                If Me.S3AccessKey.Length > 0 Then
                    fso.WriteLine("S1=" & Me.S3AccessKey)
                End If
                If Me.S3Secretkey.Length > 0 Then
                    fso.WriteLine("S2=" & CodificarSenha(Me.S3Secretkey, "3S3" & m_HaspID))
                End If
                If Me.S3EndPoint.Length > 0 Then
                    fso.WriteLine("S3=" & Me.S3EndPoint)
                End If
                If Me.S3Bucket.Length > 0 Then
                    fso.WriteLine("S4=" & Me.S3Bucket)
                End If
                If Me.S3Region.Length > 0 Then
                    fso.WriteLine("S5=" & Me.S3Region)
                End If
                If Me.S3Pasta.Length > 0 Then
                    fso.WriteLine("S6=" & Me.S3Pasta)
                End If
                ' S7= is written even when 0, so a reload restores an explicit zero.
                fso.WriteLine("S7=" & Me.S3Deldays.ToString())
            End If

            ' Retention days are always written, 0 included.
            fso.WriteLine("NE=" & nDias.ToString())

            nCount = NumDirLimpar
            If nCount > 0 Then
                For iLoop = 1 To nCount
                    fso.WriteLine("PE=" & DirLimpar(iLoop))
                Next iLoop
            End If

            ' Schedule keys are always written. A type of -1 from Iniciar is saved as "-1" and
            ' reloads as an active schedule, since only 0 turns it off.
            fso.WriteLine("TA=" & mvarShedulerType.ToString())
            fso.WriteLine("HA=" & mvarShedulerHora)
            fso.WriteLine("DA=" & mvarShedulerDay)

            ' E-mail flags and fields are written whatever the freeware state is. LoadConfiguracao
            ' decides whether to read them back.
            fso.WriteLine("1E=" & IIf(mvarEmailUse, "1", "0"))
            fso.WriteLine("2E=" & IIf(mvarEmailOnlyIfError, "1", "0"))
            fso.WriteLine("3E=" & IIf(mvarEmailOnlyIfOK, "1", "0"))
            fso.WriteLine("4E=" & IIf(mvarEmailOnlyResumo, "1", "0"))

            fso.WriteLine("1W=" & EmailSMTP)
            fso.WriteLine("2W=" & EmailLogin)
            ' An empty password stays empty, because CodificarSenha returns an empty input as it
            ' is.
            fso.WriteLine("3W=" & CodificarSenha(EmailSenha, "email"))
            fso.WriteLine("4W=" & EmailConta)
            fso.WriteLine("5W=" & EmailDestino)
            fso.WriteLine("6W=" & IIf(EmailSSL, "1", "0"))
            ' The port is written as a number, 0 after Iniciar.
            fso.WriteLine("7W=" & EmailPort.ToString())

        Catch ex As Exception
            ' Only Mensagem records the failure here; Erro is left unchanged, unlike in
            ' LoadConfiguracao.
            ret = False
            mvarMensagem = "Gravar Copy.txt:" & ex.Message
        End Try
        ' Closing after the Try flushes whatever was written, whether the save succeeded or failed
        ' partway.
        If fso IsNot Nothing Then fso.Close()

        Return ret

    End Function

    ''' <summary>
    ''' Makes this instance a copy of obj. Iniciar empties everything first, then each list is
    ''' rebuilt through the Add methods, so the copy gets its own arrays and later changes to one do
    ''' not affect the other. Schedule run state, m_ModoFreeware and m_HaspID are not copied.
    ''' Passwords are copied in their decoded form. A failure leaves a partial copy and returns
    ''' False.
    ''' </summary>
    Public Function Clonar(ByVal obj As ClsConfigCopy) As Boolean

        Dim Ret As Boolean
        Dim Num As Integer

        Ret = True
        Try
            Iniciar()

            With obj

                Titulo = .Titulo
                Server = .Server
                User = .User
                Senha = .Senha
                ' Going through AddBD keeps the count and array in step. Assigning NumBds directly
                ' would not resize the array.
                If .NumBds > 0 Then
                    For Num = 1 To .NumBds
                        AddBD(.ListaBD(Num))
                    Next
                End If

                If .NumBdsALL > 0 Then
                    For Num = 1 To .NumBdsALL
                        AddBDALL(.ListaBDALL(Num))
                    Next
                End If


                PrefixoBackup = .PrefixoBackup
                PastaBackup = .PastaBackup
                CompressBD = .CompressBD
                CriaSubPasta = .CriaSubPasta
                DiffBackup = .DiffBackup
                PosBackup = .PosBackup
                ' TempoCn reads back as at least 45, so a source below that is copied as 45.
                TempoCn = .TempoCn

                If .NumFilesZip > 0 Then
                    For Num = 1 To .NumFilesZip
                        AddFileZIP(.FilesZIP(Num))
                    Next
                End If
                FicheiroZIP = .FicheiroZIP
                SenhaZIP = .SenhaZIP
                IncPastaZip = .IncPastaZip
                If .NumFilesCopy > 0 Then
                    For Num = 1 To .NumFilesCopy
                        AddFileCopy(.FilesCopy(Num))
                    Next
                End If
                PastaCopy = .PastaCopy
                CpyDiferencial = .CpyDiferencial

                CloudTipo = .CloudTipo
                If .NumFilesCloud > 0 Then
                    For Num = 1 To .NumFilesCloud
                        AddFileFTP(.FilesCloud(Num))
                    Next
                End If

                'FTP
                CloudTipo = .CloudTipo
                CloudDestino = .CloudDestino
                CloudUser = .CloudUser
                CloudSenha = .CloudSenha

                S3AccessKey = .S3AccessKey
                S3Secretkey = .S3Secretkey
                S3EndPoint = .S3EndPoint
                S3Bucket = .S3Bucket
                S3Region = .S3Region
                S3Pasta = .S3Pasta
                S3Deldays = .S3Deldays

                nDias = .nDias
                If .NumDirLimpar > 0 Then
                    For Num = 1 To .NumDirLimpar
                        AddDirLimpar(.DirLimpar(Num))
                    Next
                End If

                ' Private fields of obj can be read directly because it is the same class. The
                ' scheduler and e-mail flags have no public property to go through.
                mvarShedulerType = .mvarShedulerType
                mvarShedulerHora = .mvarShedulerHora
                mvarShedulerDay = .mvarShedulerDay
                mvarShedulerUse = .mvarShedulerUse

                mvarEmailUse = .mvarEmailUse
                mvarEmailOnlyIfError = .mvarEmailOnlyIfError
                mvarEmailOnlyIfOK = .mvarEmailOnlyIfOK
                mvarEmailOnlyResumo = .mvarEmailOnlyResumo

                EmailSMTP = .EmailSMTP
                EmailLogin = .EmailLogin
                ' EmailSenha, CloudSenha and S3Secretkey hold decoded text, so the copy never
                ' needs the encoding keys.
                EmailSenha = .EmailSenha
                EmailConta = .EmailConta
                EmailDestino = .EmailDestino
                EmailSSL = .EmailSSL
                EmailPort = .EmailPort

            End With

        Catch ex As Exception
            Ret = False
            mvarMensagem = "Clonar Configuração:" & ex.Message
        End Try

        Return (Ret)

    End Function

    ''' <summary>
    ''' Returns a text summary with one block per active part: backups, zip, copy, a single cloud
    ''' destination and clean-up. Each block is separated by dashed lines and a closing dashed line
    ''' always ends the text. m_Msg is cleared first, so repeated calls do not pile up. Blocks whose
    ''' Tem* property is False are left out.
    ''' </summary>
    Public Function MostraConfiguracao() As String
        Dim Num As Integer
        Dim sTmp As String

        m_Msg = ""

        If TemBDS() = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "BACKUPS " & IIf(DiffBackup, "DIFERENCIAIS ", " COMPLETOS") & "DAS BASE DE DADOS : "
            AddInfo(sTmp)
            For Num = 1 To NumBds
                ' Shows each listed name and the backup file name built from the prefix. Prefix
                ' "Pre_" and database "Vendas" show "Pre_Vendas.BAK". Wildcard names appear
                ' unexpanded.
                sTmp = "       >" & ListaBD(Num) & " --> " & PrefixoBackup & ListaBD(Num) & ".BAK"
                AddInfo(sTmp)
            Next
            If CompressBD = True Then
                sTmp = "<<Usa compressão do SQL ao realizar o Backup>>"
                AddInfo(sTmp)
            End If
        End If
        ' The zip block needs both source files and a non-blank target file.
        If TemZIP() = True And Len(Trim(FicheiroZIP)) > 0 Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "COMPACTAR PARA O ARQUIVO [ " & FicheiroZIP & " ]"
            AddInfo(sTmp)
            sTmp = "os seguintes ficheiros: "
            AddInfo(sTmp)
            For Num = 1 To NumFilesZip
                sTmp = "       >" & FilesZIP(Num)
                AddInfo(sTmp)
            Next
        End If
        If TemCopy() = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "COPIAR PARA A PASTA [ " & PastaCopy & " ]"
            AddInfo(sTmp)
            For Num = 1 To NumFilesCopy
                sTmp = "       >" & FilesCopy(Num)
                AddInfo(sTmp)
            Next
        End If

        ' CloudTipo holds one value, so at most one of the FTP, Azure and S3 blocks appears.
        If TemFTP() = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "ENVIAR POR FTP [ " & CloudDestino & " ]"
            AddInfo(sTmp)
            For Num = 1 To NumFilesCloud
                sTmp = "       >" & FilesCloud(Num)
                AddInfo(sTmp)
            Next
        End If

        If TemAZURE() = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "ENVIAR PARA AZURE [ " & CloudDestino & " ]"
            AddInfo(sTmp)
            For Num = 1 To NumFilesCloud
                sTmp = "       >" & FilesCloud(Num)
                AddInfo(sTmp)
            Next
        End If

        If TemRepS3() = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            ' The target is shown as endpoint/bucket, plus "/folder" when S3Pasta is set.
            sTmp = "ENVIAR PARA REPOSITÓRIO S3 [ " & S3EndPoint & "/" & S3Bucket & IIf(S3Pasta.Length > 0, "/" & S3Pasta, "") & " ]"
            AddInfo(sTmp)
            For Num = 1 To NumFilesCloud
                sTmp = "       >" & FilesCloud(Num)
                AddInfo(sTmp)
            Next
            ' The age limit is shown only when positive; 0 means no removal line.
            If Me.S3Deldays > 0 Then
                sTmp = "<*> Remove ficheiros com antiguidade >= " & S3Deldays.ToString() & " dia(s)"
                AddInfo(sTmp)
            End If
        End If

        If TemLimpeza = True Then
            sTmp = "---------------------------------------------------------------"
            AddInfo(sTmp)
            sTmp = "LIMPAR AS PASTA(S):"
            AddInfo(sTmp)
            For Num = 1 To NumDirLimpar
                sTmp = "       >" & DirLimpar(Num)
                AddInfo(sTmp)
            Next
        End If
        sTmp = "---------------------------------------------------------------"
        AddInfo(sTmp)
        MostraConfiguracao = m_Msg

    End Function

    ''' <summary>
    ''' Sets the next scheduled run date according to ShedulerType and always returns True. The
    ''' first call works from the current date, using the current time to decide whether today's run
    ''' time has already passed. Every later call steps from the previous next date. Callers rely on
    ''' the order of calls, since m_ShedulerON and m_NextDateExe carry state from one call to the
    ''' next.
    ''' </summary>
    Public Function GerarNextDate() As Boolean
        Dim i As Integer = 0
        Dim vl As Integer
        Dim dt As Date = UtilityFunctions.MyDateNow()
        Dim hr As Integer = UtilityFunctions.MyTimeMinutos()
        ' On the first call the base is today. Later calls base the new date on the date just
        ' computed, so repeated calls move the schedule forward one run at a time.
        If m_ShedulerON = False Then
            m_LastDateExe = dt
        Else
            m_LastDateExe = m_NextDateExe
        End If

        Select Case mvarShedulerType

            ' Type 1 runs every ShedulerDay days.
            Case 1
                If m_ShedulerON = True Then
                    ' With ShedulerDay "3", each later call adds three days to the previous next
                    ' date.
                    m_NextDateExe = m_LastDateExe.AddDays(CInt(ShedulerDay & ""))
                Else
                    ' The comparison is strict. With hr 600 and ShedulerTime 540 the time has
                    ' passed, so the first run moves to tomorrow. With hr 540 it stays today.
                    If hr > ShedulerTime Then
                        m_NextDateExe = m_LastDateExe.AddDays(1)
                    Else
                        m_NextDateExe = m_LastDateExe
                    End If
                    m_ShedulerON = True
                End If

            ' Type 2 runs on the weekdays marked in the ShedulerDay mask.
            Case 2
                If m_ShedulerON = False Then
                    If hr > ShedulerTime Then
                        m_LastDateExe = m_LastDateExe.AddDays(1)
                    End If
                    m_NextDateExe = m_LastDateExe
                    m_ShedulerON = True
                Else
                    ' After the first run, the search starts the day after the previous next date,
                    ' so the same day is never picked twice.
                    m_NextDateExe = m_LastDateExe.AddDays(1)
                End If

                Dim bEnc As Boolean = False
                Dim nContaD As Integer = 0
                ' Walks forward until the mask has "1" at the date's DayOfWeek index, with Sunday
                ' at 0. With mask "0100010", Monday and Friday, a Wednesday start checks Wednesday
                ' and Thursday and stops on Friday. A mask with no "1" stops after 7 steps, one
                ' week after the start.
                Do
                    i = CInt(m_NextDateExe.DayOfWeek)
                    If ShedulerDay.Substring(i, 1) = "1" Then
                        bEnc = True
                        Exit Do
                    End If
                    nContaD += 1
                    m_NextDateExe = m_NextDateExe.AddDays(1)
                Loop Until nContaD = 7 Or bEnc = True


            ' Every other type, including 0 and Iniciar's -1, first steps one day as the daily
            ' rule does. It then snaps the result to day ShedulerDay of the month.
            Case Else
                If m_ShedulerON = True Then
                    m_NextDateExe = m_LastDateExe.AddDays(1)
                Else
                    If hr > ShedulerTime Then
                        m_NextDateExe = m_LastDateExe.AddDays(1)
                    Else
                        m_NextDateExe = m_LastDateExe
                    End If
                    m_ShedulerON = True
                End If

                ' The date moves to day vl of its month when its day is earlier, or to day vl of
                ' the next month when later. With vl 15 and a previous run on the 15th, the step
                ' gives the 16th, which moves to the 15th of the next month. DateSerial rolls a
                ' day past the month end into the following month.
                vl = CInt(ShedulerDay)
                i = m_NextDateExe.Day
                If i < vl Then
                    m_NextDateExe = DateSerial(m_NextDateExe.Year, m_NextDateExe.Month, vl)
                ElseIf i > CInt(ShedulerDay) Then
                    m_NextDateExe = DateSerial(m_NextDateExe.Year, m_NextDateExe.Month, vl).AddMonths(1)
                End If

        End Select


        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the expanded database list from the configured names by querying the server's
    ''' database catalog through GetConnectionString. Each name with * or ? is turned into a LIKE
    ''' pattern and replaced by every matching database, in name order. Names without wildcards are
    ''' added without checking that they exist. The result is True on success. On failure it is
    ''' False, Mensagem is set, and the list holds whatever was added before the error.
    ''' </summary>
    Public Function GerarBasedadosALL() As Boolean

        Dim bRet As Boolean = True
        Dim Num As Integer = 0
        Dim nome As String = ""
        Dim sConn As New SqlConnection(GetConnectionString)
        Dim cmd As SqlCommand = sConn.CreateCommand()
        Dim strSql As String = ""
        Dim sCad As String
        Dim objReader As SqlDataReader = Nothing

        Try


            ' The connection is opened before the list is reset, so a failed login leaves the
            ' previous expanded list in place.
            sConn.Open()


            ' The expanded list is cleared here so that repeated calls do not append duplicates.
            m_numBDsALL = 0
            ReDim m_ArrayBDsALL(0)

            For Num = 1 To NumBds
                nome = ListaBD(Num)
                nome = nome.Replace("*", "%")
                nome = nome.Replace("?", "_")
                ' The ">" prefix makes IndexOf greater than 0 for a wildcard at any position,
                ' including the first. "%Vendas" gives ">%Vendas" with % at index 1. Note that _,
                ' also the LIKE wildcard for one character, marks a pattern even when it was part
                ' of the name.
                sCad = ">" & nome

                If sCad.IndexOf("%") > 0 Or sCad.IndexOf("_") > 0 Then


                    ' The pattern goes in as the @Nome parameter and is not concatenated into the
                    ' SQL text.
                    strSql = "SELECT NAME FROM MASTER..SYSDATABASES WHERE NAME LIKE @Nome ORDER BY NAME "
                    cmd.CommandText = strSql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@Nome", nome)
                    ' Same timeout in seconds as the connection, at least 45.
                    cmd.CommandTimeout = TempoCn.ToString
                    objReader = cmd.ExecuteReader()
                    While objReader.Read

                        nome = "" & objReader.GetValue(objReader.GetOrdinal("NAME"))
                        AddBDALL(nome)

                    End While
                    ' The reader is closed before the next pattern is run, because a connection
                    ' can have only one open reader at a time.
                    objReader.Close()

                Else
                    ' A plain name is copied as it is, with * and ? already converted, which
                    ' changes nothing here since it had none.
                    AddBDALL(nome)
                End If

            Next


            ' Returning inside the Try still runs the Finally block, so the connection is closed
            ' on this path too.
            Return bRet

        Catch ex As Exception
            bRet = False
            ' Only Mensagem is set; Erro keeps its previous value.
            Mensagem = "Erro Lista BDS: " & ex.Message
        Finally
            ' Closing the connection also closes a reader left open by an error.
            sConn.Close()
        End Try

        Return bRet
    End Function
End Class
End Namespace
