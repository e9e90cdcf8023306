' Shows a crash dialog for an exception and builds a plain-text error report from the licence
' details, the spec file name, and the messages and stack traces of the exception and its inner
' exception. The constructor builds that text once through GenerateCrashReport, which also appends
' the quoted failing message to lblInfo. It then writes the text, followed by product and computer
' details as XML, to a timestamped file under the application data folder. Send either opens that
' file, when Shift is held, or submits the same text to the online error-report service with newly
' gathered computer and product XML, then closes the dialog. Computer details come from WMI; where
' that throws NotImplementedException they are left out and a warning is logged.
Imports ElteNex
Imports QUAVOVEXLogging
Imports System.IO
Imports System.Management
Imports NorleZo

Public Class frmCrashReport
    Private m_objLicenseInfo As NorleZo.LicenceInfo
    Private m_objException As Exception
    Private m_strTempReportFile As String
    ''' <summary>
    ''' Report text, set once by GenerateCrashReport in the constructor; the saved copy and the
    ''' submitted document both use this same string.
    ''' </summary>
    Private m_strErrorReport As String
    Private m_strSpecFile As String
    ''' <summary>
    ''' Full path of the saved copy, which Send opens when Shift is held.
    ''' </summary>
    Private m_strReportOnDisk As String

    ''' <summary>
    ''' GenerateCrashReport must run before the writes below, because they read m_strErrorReport.
    ''' The three WriteAllText calls all append, so the file holds the report text, then the product
    ''' XML, then the computer XML, each after a blank line.
    ''' </summary>
    Sub New(objException As Exception, objLicenseInfo As NorleZo.LicenceInfo, Optional strSpecFile As String = "")
        InitializeComponent()

        m_objLicenseInfo = objLicenseInfo
        m_objException = objException
        m_strSpecFile = strSpecFile

        m_strTempReportFile = String.Format("{0}{1}_error_report_{2}.txt", System.IO.Path.GetTempPath(), "QUAVOVEX_Create", Now.ToString("ddMMyy_hhmmss"))
        GenerateCrashReport()

        'Save a copy of the error report to disk in the application data folder
        Dim strErrorFolder As String = My.Computer.FileSystem.CombinePath(Settings.GeneralSettings.AppDataFolder, "ErrorReports")

        If My.Computer.FileSystem.DirectoryExists(strErrorFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(strErrorFolder)
        End If

        ' strErrorFolder has no trailing separator, so the leading backslash supplies it, giving
        ' e.g. ...\ErrorReports\QUAVOVEX_Create_error_report_140324_023015.txt. Now is read again
        ' here, separately from the temp file name.
        m_strReportOnDisk = String.Format("{0}{1}_error_report_{2}.txt", strErrorFolder, "\QUAVOVEX_Create", Now.ToString("ddMMyy_hhmmss"))

        My.Computer.FileSystem.WriteAllText(m_strReportOnDisk, m_strErrorReport, True)
        My.Computer.FileSystem.WriteAllText(m_strReportOnDisk, vbCrLf & vbCrLf & GetProductInformation.ToString, True)
        ' Where WMI is missing (Mono) the report goes without the computer's details.
        Try
            My.Computer.FileSystem.WriteAllText(m_strReportOnDisk, vbCrLf & vbCrLf & GetComputerInformation.ToString, True)
        Catch ex As NotImplementedException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "No computer details in the error report: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes each section through a StringWriter into a StringBuilder, and copies the text to
    ''' m_strErrorReport only after the writer is flushed and closed.
    ''' </summary>
    Private Sub GenerateCrashReport()
        Dim sb As New System.Text.StringBuilder()
        Dim sw As New System.IO.StringWriter(sb)
        Dim strException As String

        With sw
            Try
                .WriteLine("User")
                .WriteLine("====")
                ' Any failure while reading the licence, such as CurrentUser being Nothing, is
                ' logged and recorded as unavailable. The Finally block adds the two blank lines
                ' whichever branch ran.
                If m_objLicenseInfo IsNot Nothing Then
                    .WriteLine("EmailAddress: " & m_objLicenseInfo.CurrentUser.EmailAddress)
                    .WriteLine("CompanyName: " & m_objLicenseInfo.CompanyName)
                Else
                    .WriteLine("Licence information unavailable")
                End If
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                .WriteLine("Licence information unavailable")
            Finally
                .WriteLine()
                .WriteLine()
            End Try

            .WriteLine("FileName: " & m_strSpecFile)
            .WriteLine()
            .WriteLine()
            .WriteLine("Exception")
            .WriteLine("=========")
            ' strException ends as the last message written. With outer message A and inner
            ' message B, the label gains "B" in quotes; with no inner exception it gains "A". Only
            ' one level of inner exception is reported.
            strException = m_objException.Message
            .WriteLine(m_objException.Message)
            .Write(m_objException.StackTrace)
            .WriteLine()
            .WriteLine()
            If Not m_objException.InnerException Is Nothing Then
                .WriteLine("Inner Exception")
                .WriteLine("===============")
                strException = m_objException.InnerException.Message
                .WriteLine(m_objException.InnerException.Message)
                .Write(m_objException.InnerException.StackTrace)
            End If

            ' Appends to whatever text lblInfo already holds rather than replacing it.
            lblInfo.Text &= """" & strException & """"
        End With

        sw.Flush()
        sw.Close()
        m_strErrorReport = sb.ToString()
    End Sub

    ''' <summary>
    ''' Returns a ComputerInformation element holding OSInfo and CompInfo. Each WMI property becomes
    ''' a child element named after that property, with its value as text and trailing spaces
    ''' trimmed.
    ''' </summary>
    Private Function GetComputerInformation() As System.Xml.Linq.XElement
        Dim xeWin32OpSysInfo As XElement
        Dim xeWin32OpSysInfoChildren As XElement
        xeWin32OpSysInfo = New XElement(XName.Get("OSInfo"))
        xeWin32OpSysInfo.Add("")
        xeWin32OpSysInfoChildren = xeWin32OpSysInfo

        Dim sb As New System.Text.StringBuilder()
        Dim moSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
        Dim moProperty As System.Management.PropertyData
        Dim moResults As ManagementObjectCollection = moSearcher.Get


        For Each mo As ManagementObject In moResults
            For Each moProperty In mo.Properties
                ' Each property is tried on its own. One that cannot become an element, for
                ' example a name that XName rejects, is logged and skipped, and the other
                ' properties are kept.
                Try
                    Dim xeSummary As New XElement(XName.Get(moProperty.Name))
                    ' Convert.ToString turns a Nothing value into an empty string, so null
                    ' operating-system properties still appear as empty elements, whereas CompInfo
                    ' leaves null values out.
                    xeSummary.Value = (Convert.ToString(moProperty.Value).TrimEnd)
                    xeWin32OpSysInfoChildren.Add(xeSummary)
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try

            Next
            mo.Dispose()
        Next
        moResults.Dispose()
        moSearcher.Dispose()

        Dim xeWin32CompInfo As XElement
        Dim xeWin32CompInfoChildren As XElement
        xeWin32CompInfo = New XElement(XName.Get("CompInfo"))
        xeWin32CompInfo.Add("")
        xeWin32CompInfoChildren = xeWin32CompInfo

        Dim moProductSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")
        Dim moProductResults As ManagementObjectCollection = moProductSearcher.Get

        For Each mo As ManagementObject In moProductResults
            For Each moProperty In mo.Properties
                Try
                    ' Null values are skipped here. String arrays become one repeated element per
                    ' entry, so a property holding two strings yields two elements with the same
                    ' name.
                    If moProperty.Value IsNot Nothing Then
                        If moProperty.Value.GetType Is GetType(String()) Then
                            For Each progInfo As String In moProperty.Value
                                Dim xeSummary As New XElement(XName.Get(moProperty.Name))
                                xeSummary.Value = (progInfo.TrimEnd)
                                xeWin32CompInfoChildren.Add(xeSummary)
                            Next
                        Else
                            ' Keeps the signed-in user name out of the report.
                            If Not (moProperty.Name = "UserName") Then
                                Dim xeSummary As New XElement(XName.Get(moProperty.Name))
                                xeSummary.Value = (Convert.ToString(moProperty.Value).TrimEnd)
                                xeWin32CompInfoChildren.Add(xeSummary)

                            End If
                        End If
                    End If
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try
            Next
            mo.Dispose()
        Next
        moProductResults.Dispose()
        moProductSearcher.Dispose()

        Dim xeComputerInfo As XElement
        xeComputerInfo = New XElement(XName.Get("ComputerInformation"))
        xeComputerInfo.Add("")
        Dim xeComputerInfoChildren As XElement
        xeComputerInfoChildren = xeComputerInfo

        xeComputerInfoChildren.Add(xeWin32OpSysInfo)
        xeComputerInfoChildren.Add(xeWin32CompInfo)

        GetComputerInformation = xeComputerInfoChildren

    End Function

    ''' <summary>
    ''' Builds ProdInfo with one ApplicationInfo child, which holds the product name, version and
    ''' install folder taken from My.Application.Info.
    ''' </summary>
    Function GetProductInformation() As System.Xml.Linq.XElement
        Dim xe As XElement
        Dim xeChildren As XElement
        Dim xeChild As XElement
        xe = New XElement(XName.Get("ProdInfo"))
        xe.Add("")
        xeChildren = xe
        xe = New XElement(XName.Get("ApplicationInfo"))
        xe.Add("")
        Dim xeApplicationInfo As XElement
        xeApplicationInfo = xe

        xeChildren.Add(xeApplicationInfo)

        Dim sSysDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)

        xe = New XElement(XName.Get("ProductName"))
        xe.Add(My.Application.Info.ProductName)
        xeApplicationInfo.Add(xe)
        xe = New XElement(XName.Get("ProductVersion"))
        xe.Add(My.Application.Info.Version.ToString)
        xeApplicationInfo.Add(xe)
        xe = New XElement(XName.Get("AppPath"))
        xe.Add(My.Application.Info.DirectoryPath)
        xeApplicationInfo.Add(xe)
        xe = New XElement(XName.Get("LoadedAssemblies"))
        xe.Add("")
        Dim xeLoadedAssemblies As XElement
        xeLoadedAssemblies = xe
        For Each objAssembly As Reflection.Assembly In My.Application.Info.LoadedAssemblies
            xe = New XElement(XName.Get("Assembly"))
            Dim xeAssembly As XElement
            xeAssembly = xe

            xe.Add(objAssembly.FullName)
            xeLoadedAssemblies.Add(xeAssembly)

        Next


        GetProductInformation = xeChildren
    End Function

    ''' <summary>
    ''' With Shift held, the saved file is opened in its associated program and the dialog stays
    ''' open. Otherwise the report is sent and the dialog closes, whether or not sending succeeds.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim service As QUAVOVEXOnlineService.ErrorReportClient
        Dim errorReportDocument As QUAVOVEXOnlineService.ErrorReportDoc

        If My.Computer.Keyboard.ShiftKeyDown = True Then
            Process.Start(m_strReportOnDisk)
            Return
        End If

        service = Nothing
        Try
        ' Any failure while creating the client, building the document or submitting it is logged,
        ' and the client is aborted if it exists. Computer and product details are gathered again
        ' here rather than taken from the constructor's saved file.
        service = New QUAVOVEXOnlineService.ErrorReportClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ErrorReport)

        errorReportDocument = New QUAVOVEXOnlineService.ErrorReportDoc()
        errorReportDocument.ErrorToReport = m_strErrorReport
        Try
            ' Same NotImplementedException handling as in the constructor, so a missing WMI leaves
            ' ComputerInfo unset while the report text and product details are still sent.
            errorReportDocument.ComputerInfo = GetComputerInformation()
        Catch ex As NotImplementedException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "No computer details in the error report: " & ex.Message)
        End Try
        errorReportDocument.ProductInfo = GetProductInformation()
        service.SubmitErrorReport(errorReportDocument)
        service.Close()
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            If service IsNot Nothing Then
                service.Abort()
            End If
        End Try

        ' The dialog closes once SubmitErrorReport returns or fails.
        Me.Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

End Class
