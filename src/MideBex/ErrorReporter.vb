Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Management

Namespace MideBex
    ''' <summary>
    ''' Builds a plain-text report of an exception and the machine, then POSTs it to
    ''' My.Settings.ErrorReportUrl.
    ''' </summary>
    Module ErrorReporter
        ''' <summary>
        ''' Caches the computed id; an empty string means it has not been computed yet.
        ''' </summary>
        Private _computerId As String = ""

        ''' <summary>
        ''' Concatenates every processor id with BIOS serial numbers and hashes the result with
        ''' SHA-256. A serial is used only when its BIOS manufacturer matches one fixed name. If no
        ''' value is found, the hash of empty input is used, so every such machine gets the same id.
        ''' </summary>
        Private Function GetComputerId() As String

            If _computerId = "" Then

                Dim mos As ManagementObjectSearcher

                Dim mo As ManagementObject

                'Processor ID
                mos = New ManagementObjectSearcher("SELECT ProcessorId FROM Win32_processor")
                Dim sProcId As String = ""
                For Each mo In mos.Get()
                    ' A missing property throws here, and the empty Catch skips that entry so the
                    ' loop continues.
                    Try
                        sProcId += mo("ProcessorId").ToString
                    Catch ex As Exception
                    End Try
                Next

                'BIOS Serial Number
                mos = New ManagementObjectSearcher("SELECT * FROM Win32_BIOS")
                Dim sBIOSSerial As String = ""
                For Each mo In mos.Get()
                    Try
                        If (mo("Manufacturer").ToString = "Dell Inc.") Then
                            sBIOSSerial += mo("SerialNumber").ToString
                        End If
                    Catch ex As Exception
                    End Try
                Next

                Dim SHA256ALG As New System.Security.Cryptography.SHA256Managed()
                Dim ASCII As New System.Text.ASCIIEncoding()
                ' BitConverter gives pairs such as "AB-CD-…". With the dashes removed there are 64
                ' hex characters, of which the first 20 are kept, that is the first 10 bytes of
                ' the hash.
                _computerId = Left(BitConverter.ToString(SHA256ALG.ComputeHash(ASCII.GetBytes(sProcId + sBIOSSerial))).Replace("-", ""), 20)
                ASCII = Nothing
                SHA256ALG = Nothing

            End If

            Return _computerId

        End Function

        Friend Sub SendErrorReport(ByVal ex As System.Exception)
            Dim writer As StreamWriter = Nothing
            Dim report As String = ""
            report &= "----------Program Error Report---------- " & vbCrLf & vbCrLf

            Dim errorNumber As Integer
            Dim enc As System.Text.Encoding
            Dim innerEx As Exception
            Dim req As HttpWebRequest
            Dim version As System.Version
            version = My.Application.Info.Version

            innerEx = ex.InnerException
            ' No code assigns another value, so every report carries error number 0.
            errorNumber = 0

            'Main Error Info
            report = report & Helpers.StringLookup.UnpackString("", 2082867387) & CStr(errorNumber) & vbCrLf
            report = report & Helpers.StringLookup.UnpackString("", 464946227) & CStr(version.Major) & vbCrLf
            report = report & Helpers.StringLookup.UnpackString("", 2008144490) & CStr(version.Minor) & vbCrLf
            ' Build and revision are written together as one line,
            ' "SELVEMEXApplication_<build>_revision<revision>".
            report = report & "AppRelease: " & "SELVEMEXApplication_" & version.Build
            report = report & "_revision" & version.Revision & vbCrLf
            report = report & Helpers.StringLookup.UnpackString("", 1791277217) & ex.GetType().ToString & vbCrLf
            report = report & Helpers.StringLookup.UnpackString("", 49592577) & ex.Message & vbCrLf

            'Error Info
            report = report & "Location: " & ex.TargetSite?.Name & vbCrLf
            report = report & "Event: " & ex.Source & vbCrLf
            report = report & "Message: " & ex.StackTrace & vbCrLf
            If Not innerEx Is Nothing Then
                report = report & "ExEventType: " & innerEx.GetType().ToString & vbCrLf
                report = report & "ExMessage: " & innerEx.Message & vbCrLf
                report = report & "ExLocation: " & innerEx.TargetSite?.Name & vbCrLf
                report = report & "ExEvent: " & innerEx.Source & vbCrLf
                report = report & "ExMessage: " & innerEx.StackTrace & vbCrLf
            End If

            'User Info
            report = report & "CID: " & GetComputerId() & vbCrLf

            'Environ Info
            report = report & "OS_Full: " & My.Computer.Info.OSFullName & vbCrLf
            report = report & "OS_Ver: " & My.Computer.Info.OSVersion & vbCrLf
            ' The value is the available physical memory in bytes, not the total. Going through
            ' Decimal turns the unsigned value into an Int64 for CStr.
            report = report & "Physical_Mem: " & CStr(System.Convert.ToInt64(System.Convert.ToDecimal(My.Computer.Info.AvailablePhysicalMemory))) & vbCrLf
            report = report & "CLR_Version: " & Environment.Version.ToString & vbCrLf

            ' The cast throws InvalidCastException if the configured address does not produce an
            ' HTTP request.
            req = CType(System.Net.WebRequest.Create(My.Settings.ErrorReportUrl), HttpWebRequest)

            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            enc = System.Text.Encoding.ASCII

            ' The length comes from the same ASCII encoding the writer uses, so the declared
            ' length matches the body. Characters outside ASCII are each written as one "?" byte
            ' and stay counted.
            req.ContentLength = enc.GetByteCount(report)
            Try
                writer = New StreamWriter(req.GetRequestStream(), enc)
                writer.Write(report)
            Catch ex2 As Exception
                ' A write failure propagates to the caller after Finally closes the writer, and
                ' the request is never completed.
                Throw ex2
            Finally
                If writer IsNot Nothing Then writer.Close()
            End Try

            ' GetResponse completes the request and waits for the reply; closing the response
            ' releases the connection. A failing status surfaces as a WebException from this call.
            req.GetResponse.Close()

        End Sub
    End Module
End Namespace
