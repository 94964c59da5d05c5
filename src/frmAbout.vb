' Shows the application's name and version and can launch the Windows System Information tool.
' StartSysInfo first reads a full program path from the registry. Failing that, it reads a folder
' path, checks that MSINFO32.EXE exists there and appends the file name. It then runs the program,
' and a missing file or a failed launch ends in a single message box.
Imports Microsoft.Win32
Imports System.ComponentModel

Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblName.Text = System.Windows.Forms.Application.ProductName
        lblVersion.Text = "Version: 1.0.26012006"

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
        SysInfo.StartSysInfo()
    End Sub

    Protected Class SysInfo

#Region "Declarations"

        Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
        Private Const gREGVALSYSINFOLOC As String = "MSINFO"
        Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
        Private Const gREGVALSYSINFO As String = "PATH"

#End Region

#Region "Public Methods"

        Public Shared Sub StartSysInfo()

            Dim SysInfoPath As String = ""
            Dim key As RegistryKey

            ' Try To Get System Info Program Path\Name From Registry... 
            key = Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFO)
            If Not key Is Nothing Then
                ' The empty default keeps SysInfoPath a string when the value is absent, so the
                ' fallback below still runs.
                SysInfoPath = CStr(key.GetValue(gREGVALSYSINFO, ""))
                key.Close()
            End If
            If SysInfoPath = "" Then
                ' Try To Get System Info Program Path Only From Registry...
                key = Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFOLOC)
                If Not key Is Nothing Then
                    SysInfoPath = CStr(key.GetValue(gREGVALSYSINFOLOC, ""))
                    key.Close()
                End If
                If SysInfoPath <> "" Then
                    ' Validate Existance Of Known 32 Bit File Version
                    If Dir(SysInfoPath & "\MSINFO32.EXE") <> "" Then
                        SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
                    Else
                        ' Error - File Can Not Be Found...
                        GoTo SysInfoErr
                    End If
                End If
            End If

            ' Now that We Are Certain...Run The System Information Program
            Try
                ' If both lookups came back empty, Shell gets an empty path and throws, which also
                ' reaches the message below.
                Shell(SysInfoPath, vbNormalFocus)
            Catch ex As Exception

                GoTo SysInfoErr

            End Try

            ' Skips the error message after a successful launch.
            Exit Sub

SysInfoErr:
            MsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.Information)

        End Sub

#End Region

    End Class

End Class
