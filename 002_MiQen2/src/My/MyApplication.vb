Imports System.Windows.Forms

Namespace My
Partial Friend Class MyApplication

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        Dim myCommandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim TmpFileDlg As String
        Dim TmpArgs As String
        Dim I As Integer

        On Error GoTo Exception
        AddHandler Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
        '*** Get Constants ***
        GetAppConstants()
        '*** Show Splash Screen ***
        frmSplashScreen.Show()
        ' Lets the splash paint before the blocking loads.
        Application.DoEvents()
        '*** Load Databases ***
        LoadDevices()
        LoadSettNodes()
        LoadComboSettings()
        LoadMeasurementsAll()
        LoadSettingsAll()
        LoadQ_Defaults()
        MySMA.LcdIlumination.LoadCollors()
        '*** Inits ***
        MySMA.PqdifTagIDs = New objPqdifTagIDs()
        '*** Load Resources ***
        LoadResStrings(MDIForm1)
        '*** Load Options ***
        MyOptions.ReadRegister()
        ' A saved size whose width plus height is zero counts as no saved layout.
        If MyOptions.FixWindow And (MyOptions.WindowSize.Height + MyOptions.WindowSize.Width) > 0 Then
            MDIForm1.StartPosition = FormStartPosition.Manual
            MDIForm1.Size = New System.Drawing.Size(MyOptions.WindowSize.Width, MyOptions.WindowSize.Height)
            MDIForm1.Location = New System.Drawing.Point(MyOptions.WindowLocation.X, MyOptions.WindowLocation.Y)
        Else
            MDIForm1.StartPosition = FormStartPosition.CenterScreen
        End If
        '*** Show MainForm ***
        MDIForm1.Show()
        Application.DoEvents()
        '*** Start Timer ***
        MyApp.StartTime = Now()
        '*** Check Updates ***
        On Error Resume Next
        ' From here errors are skipped, so a failed upgrade check or argument handling never stops
        ' startup.
        Dim MyChkUpg As New objUpgrades()
        MyChkUpg.CheckDeviceUpgrades(True)
        '*** Close SplashScreen ***
        Threading.Thread.Sleep(50)
        Application.DoEvents()
        Threading.Thread.Sleep(50)
        frmSplashScreen.Hide()
        '*** Run Com.args ***
        myCommandLineArgs = My.Application.CommandLineArgs()
        If myCommandLineArgs.Count > 0 Then
            TmpFileDlg = myCommandLineArgs.Item(0)
            TmpArgs = ""
            If myCommandLineArgs.Count > 1 Then
                For I = 1 To myCommandLineArgs.Count - 1
                    ' Arguments are joined with no separator, so "a" and "b" become "ab".
                    TmpArgs = TmpArgs & myCommandLineArgs.Item(I)
                Next
            End If
            If Right(TmpFileDlg, 3) = "dd2" Or Right(TmpFileDlg, 3) = "msf" Then
                OpenMenu(TmpFileDlg)
            End If
            ' Only a first argument starting with "/" is run as a command.
            If TmpFileDlg Like "/*" Then
                RunCommandLine(TmpFileDlg, TmpArgs)
            End If
        End If

        Exit Sub
' Any error before the upgrade check hides the splash, reports it and ends the whole application.
Exception: frmSplashScreen.Hide() : MsgBox(ResLang.GetString("Res99_01_Err_Main_01"), MsgBoxStyle.Critical, MyApp.Name) : End
    End Sub

    ''' <summary>
    ''' Mono's date picker, given a date past MinDate/MaxDate by its keys or its calendar, sets its own
    ''' Value, which throws; Windows' picker refuses that date and keeps its value, and so does this. Any
    ''' other exception, one from a Value the program sets included, takes the course Mono gives it
    ''' with no handler: printed, then Application.Exit.
    ''' </summary>
    Friend Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        If TypeOf e.Exception Is ArgumentOutOfRangeException AndAlso Equals(e.Exception.TargetSite, GetType(DateTimePicker).GetProperty("Value").SetMethod) AndAlso
           New StackTrace(e.Exception).GetFrame(1).GetMethod()?.DeclaringType Is GetType(DateTimePicker) Then Exit Sub
        If SystemInformation.UserInteractive Then Call New ThreadExceptionDialog(e.Exception).ShowDialog() Else Console.WriteLine(e.Exception.ToString()) : Windows.Forms.Application.Exit()
    End Sub

End Class
End Namespace
