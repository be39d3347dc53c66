' Holds every setting of the utility as public fields with defaults and stores them as XML through
' XmlSerializer. The file is either the fixed SettingsFile in the machine-wide application data
' folder or a path the caller names. Loading never throws: a missing or unreadable file yields a
' fresh object with the defaults. Saving passes any failure on to the caller. XmlSerializer sets
' only the elements present in the file, so a field added later keeps its initializer value when
' an older file is loaded.
Imports System.IO
Imports System.Xml.Serialization
Imports System.ComponentModel

<Serializable>
Public Class clsSettings

    Public RMHEnableExternalSalesRepOrder As Boolean = True
    Public RMHEnableItemReorderInformation As Boolean = True
    Public RMHEnablePOPlannerFixup As Boolean = True

    ''' <summary>
    ''' Connection details, with the timeout kept as text in the form BuildConnectionString takes.
    ''' </summary>
    Public RMHSQLServerName As String = ""
    Public RMHSQLDBName As String = ""
    Public RMHSQLUseWindowAuth As Boolean = True
    Public RMHSQLUserName As String = ""
    Public RMHSQLUserPass As String = ""
    Public RMHSQLConnectionTimeOut As String = "30"

    Public XeroOAuth20ClientID As String = ""
    Public XeroOAuth20ClientSecret As String = ""
    Public XeroOAuth20RedirectURL As String = ""
    Public XeroOAuth20TenantID As String = String.Empty
    Public XeroOAuth20TenantName As String = String.Empty

    Public XeroPOEnabeSyncData As Boolean = False
    ''' <summary>
    ''' Enum fields are written to XML by member name. Renaming a TransactionAmountType member
    ''' therefore makes older files fail to load, and LoadSettings falls back to all defaults.
    ''' </summary>
    Public XeroPOAmountType As TransactionAmountType = TransactionAmountType.NoTax
    Public XeroPOGLAccCode As String = "300"
    Public XeroPOGLAccCodeShipping As String = "425"
    Public XeroPOIgnoreSuplierName As String = ""

    Public XeroEndOfDayCustomerName As String = "Retail Manager"
    Public XeroEndOfDayGLAccCode As String = "200"
    Public XeroEndOfDayAmountType As TransactionAmountType = TransactionAmountType.NoTax
    Public XeroEndOfDayDeptTrackingName As String = ""
    Public XeroEndOfDayDeptCreditAccCode As String = "51000"
    Public XeroEndOfDayDeptDeditAccCode As String = "11210"
    Public XeroEndOfDayTaxRateNonRevenueAcc As String = "BAS Excluded"
    Public XeroStoreInitialName As String = ""

    ' Read by the service (RMHUtilityService, clsEDIFileImportingHelper). The three folders may be
    ' names under EDIRootFolder or full paths.
    Public EDIScheduleIntervalInSecond As Integer = 60
    Public EDIAutoCalculateTax As Boolean = True
    Public EDIRootFolder As String = ""
    Public EDIMonitoringFolder As String = ""
    Public EDIProcessedFolder As String = ""
    Public EDIErrorFolder As String = ""

    ''' <summary>
    ''' FileMode.Create truncates an existing file. Any failure (folder or file not writable, file
    ''' locked) is thrown on to the caller, so a save that did not happen is not taken as done.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            Dim fiFileInfo As New System.IO.FileInfo(SettingsFile)
            ' The folder is created first because FileStream does not create missing folders, so
            ' the first save on a new machine would otherwise fail.
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Create)
                Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                objSerializer.Serialize(stream, Me)
                stream.Flush()
                stream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the given object to SettingsFile. All four SaveSettings overloads repeat the same
    ''' body, so a format change must be made in each of them and in both LoadSettings overloads.
    ''' </summary>
    Public Shared Sub SaveSettings(objSettings As clsSettings)
        Try
            Dim fiFileInfo As New System.IO.FileInfo(SettingsFile)
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Create)
                Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                objSerializer.Serialize(stream, objSettings)
                stream.Flush()
                stream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes this object to strPath instead of SettingsFile; a relative path resolves against the
    ''' current directory.
    ''' </summary>
    Public Sub SaveSettings(strPath As String)
        Try
            Dim fiFileInfo As New System.IO.FileInfo(strPath)
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Create)
                Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                objSerializer.Serialize(stream, Me)
                stream.Flush()
                stream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub
    Public Shared Sub SaveSettings(objSettings As clsSettings, strPath As String)
        Try
            Dim fiFileInfo As New System.IO.FileInfo(strPath)
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Create)
                Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                objSerializer.Serialize(stream, objSettings)
                stream.Flush()
                stream.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Any failure, including malformed XML or content that no longer matches the fields, returns a
    ''' default object. A later save then replaces the stored file with those defaults. The folder
    ''' is created here even though this call only reads.
    ''' </summary>
    Public Shared Function LoadSettings() As clsSettings
        Try
            Dim fiFileInfo As New System.IO.FileInfo(SettingsFile)
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            If fiFileInfo.Exists Then
                Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Open, FileAccess.Read)
                    Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                    Dim objSettings = CType(objSerializer.Deserialize(stream), clsSettings)
                    stream.Close()
                    Return objSettings
                End Using
            Else
                Return New clsSettings
            End If
        Catch ex As Exception
            Return New clsSettings
        End Try
    End Function

    ''' <summary>
    ''' Reads from strPath with the same fallbacks; a missing file yields defaults without creating
    ''' it.
    ''' </summary>
    Public Shared Function LoadSettings(strPath As String) As clsSettings
        Try
            Dim fiFileInfo As New System.IO.FileInfo(strPath)
            If Not fiFileInfo.Directory.Exists Then fiFileInfo.Directory.Create()
            If fiFileInfo.Exists Then
                Using stream As FileStream = New FileStream(fiFileInfo.FullName, FileMode.Open, FileAccess.Read)
                    Dim objSerializer As New Xml.Serialization.XmlSerializer(GetType(clsSettings))
                    Dim objSettings = CType(objSerializer.Deserialize(stream), clsSettings)
                    stream.Close()
                    Return objSettings
                End Using
            Else
                Return New clsSettings
            End If
        Catch
            Return New clsSettings
        End Try
    End Function

    ''' <summary>
    ''' The Description texts are what clsMethods.BindEnumToCombobox displays; the numeric values
    ''' are fixed explicitly.
    ''' </summary>
    Public Enum TransactionAmountType
        <Description("No Tax")>
        NoTax = 0
        <Description("Tax Inclusive")>
        TaxInclusive = 1
        <Description("Tax Exclusive")>
        TaxExclusive = 2
    End Enum

    ''' <summary>
    ''' The path is rebuilt on each read. With CommonApplicationData at C:\ProgramData it gives
    ''' C:\ProgramData\Valtatia\RMH Utility\settings.xml, shared by every user of the machine.
    ''' </summary>
    Public Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Valtatia\RMH Utility"), "settings.xml")
        End Get
    End Property

End Class
