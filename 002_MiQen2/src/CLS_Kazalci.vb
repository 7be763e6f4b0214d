' Loads and saves application options in the Windows registry under MyApp.RegKey, and checks a
' device's quality-standard settings against stored defaults. objOptions.ReadRegister fills the
' global MyOptions from the Options and LastFiles keys. Empty values are replaced with
' startup-folder paths or application defaults, and one objOptionsMeasPage is built per
' measurement page, each reading its own chart flag. SaveRegister writes back comm ports,
' favorites, recent files and window geometry taken from MDIForm1. objQualityStandard compares
' each objQualityDefaultSetting with the device value, picking which of four default hex strings
' applies from register 1 of the Q_System setting.
Option Strict Off
Option Explicit On

Public Class objOptions
    Public FileName As Byte
    Public UpgradeOption As Byte
    Public PathData As String
    Public PathSettings As String
    Public UpgradeURL As String
    Public WindowLocation As Point
    Public WindowSize As Size
    Public UpgradeNotify As Boolean
    Public FixWindow As Boolean
    Public ChangeUserFuncToCu10 As Boolean

    ''' <summary>
    ''' Keyed by page name; ReadRegister adds the keys with Dictionary.Add, so it must run only once
    ''' per instance or the duplicate key throws.
    ''' </summary>
    Public MeasPages As New Dictionary(Of String, objOptionsMeasPage) 'Prikaz insertion c2
    Public NortaVio As sctDbConnect

    'Settings default
    Sub New()

    End Sub
    Sub ReadRegister()


        ' Values are written to the shared MyOptions object; a missing value falls back to the
        ' default given as the third argument.
        MyOptions.FileName = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "FileName", 0)

        MyOptions.PathSettings = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "PathSettings", "")
        ' An empty or absent PathSettings becomes the Param folder beside the executable, e.g.
        ' StartupPath\Param.
        If MyOptions.PathSettings = "" Then
            MyOptions.PathSettings = System.Windows.Forms.Application.StartupPath + "\Param"
        End If

        MyOptions.PathData = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "PathData", "")
        If MyOptions.PathData = "" Then
            MyOptions.PathData = System.Windows.Forms.Application.StartupPath + "\Data"
        End If

        MyOptions.FixWindow = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "FixWindow", False)
        MyOptions.ChangeUserFuncToCu10 = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "ChangeUserFuncToCu10", False)

        ' Read as Object so a missing value (default "") can be told apart from a stored number; a
        ' stored value goes through CByte, so it must fit 0 to 255.
        Dim RegValue As Object = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "UpgradeOption", "")
        If RegValue = "" Then
            MyOptions.UpgradeOption = 1
        Else
            MyOptions.UpgradeOption = CByte(RegValue)
        End If

        MyOptions.UpgradeURL = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "UpgradeURL", "")
        If MyOptions.UpgradeURL = "" Then
            MyOptions.UpgradeURL = MyApp.UpgradeURL
        End If

        RegValue = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "UpgradeNotify", "")
        If RegValue = "" Then
            ' With no stored value, the notification flag comes from the application's custom
            ' settings instead of a fixed default.
            MyOptions.UpgradeNotify = MyApp.OMcustom.ShowUpgradeNotification
        Else
            MyOptions.UpgradeNotify = CBool(RegValue)
        End If

        MyOptions.NortaVio.DataSource = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "DataSource", "")
        MyOptions.NortaVio.UserID = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "UserID", "")
        MyOptions.NortaVio.Password = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "Password", "")
        MyOptions.NortaVio.InitialCatalog = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "InitialCatalog", "")

        'ucitaj last files
        Dim i As Integer
        ' Slots are passed to LastFilesAdd from File5 down to File1; a missing slot is passed as
        ' an empty string.
        For i = 5 To 1 Step -1
            LastFilesAdd(My.Computer.Registry.GetValue(MyApp.RegKey + "\LastFiles", "File" & i, ""))
        Next

        ' Options
        MeasPages.Add("General", New objOptionsMeasPage("General"))
        MeasPages.Add("MinMax", New objOptionsMeasPage("MinMax"))
        MeasPages.Add("HarUp", New objOptionsMeasPage("HarUp"))
        MeasPages.Add("HarUpp", New objOptionsMeasPage("HarUpp"))
        MeasPages.Add("HarI", New objOptionsMeasPage("HarI"))
        MeasPages.Add("iHarU", New objOptionsMeasPage("iHarU"))
        MeasPages.Add("EN50160", New objOptionsMeasPage("EN50160"))
        MeasPages.Add("Alarms", New objOptionsMeasPage("Alarms"))

        ' Window Location
        WindowLocation.X = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "WindowLeft", 0)
        WindowLocation.Y = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "WindowTop", 0)
        WindowSize.Width = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "WindowWidth", 0)
        WindowSize.Height = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "WindowHeight", 0)

    End Sub
    ''' <summary>
    ''' Wrapped in On Error Resume Next, so a failing write is skipped and the remaining values are
    ''' still saved.
    ''' </summary>
    Sub SaveRegister()
        On Error Resume Next

        ' Comm
        Dim ic As Byte

        ' Each regular comm object is saved with index 0, which keeps it apart from favorites,
        ' which use indexes from 1 upward.
        For ic = 1 To MaxComs
            MyComms.SaveRegisterComm(MyComms.ComObj(ic), 0)
        Next
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Comm", "SelectedComm", MyComms.Selected)
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Comm", "DeviceAddress", MyComms.DeviceAddress)

        ' Fav COMM
        Dim Fav As New FavCommPortObj
        Dim Clone As New CommPortobjClone
        Dim i As Integer
        ' The combo items are zero-based, but each favorite is stored under a one-based number,
        ' e.g. the first item goes to Comm\Fav#1.
        For i = 1 To MDIForm1.cmbFavorites.Items.Count Step 1
            Fav.CommPort = Clone.Clone(MDIForm1.cmbFavorites.Items(i - 1).CommPort)
            Fav.DeviceDescription = MDIForm1.cmbFavorites.Items(i - 1).DeviceDescription
            MyComms.SaveRegisterComm(Fav.CommPort, i)
            My.Computer.Registry.SetValue(MyApp.RegKey + "\Comm\Fav#" & CStr(i), "Description", Fav.DeviceDescription)
        Next

        ' Files
        Dim MenuItem1 As Object
        Dim MenuNo As Byte
        For Each MenuItem1 In MDIForm1.FileMenu.DropDownItems
            If MenuItem1.Name Like "mnuFile*" Then
                ' The slot number is the last character of the menu name, e.g. mnuFile3 writes to
                ' File3, so only single-digit slots map correctly.
                MenuNo = Microsoft.VisualBasic.Right(MenuItem1.Name, 1)
                ' Menu items with an empty Tag are not written, so any value already stored in
                ' that slot stays as it is.
                If MenuItem1.Tag <> vbNullString Then
                    My.Computer.Registry.SetValue(MyApp.RegKey + "\LastFiles", "File" & MenuNo, MenuItem1.Tag)
                End If
            End If
        Next

        ' Window
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Options", "WindowLeft", MDIForm1.Location.X)
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Options", "WindowTop", MDIForm1.Location.Y)
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Options", "WindowWidth", MDIForm1.Size.Width)
        My.Computer.Registry.SetValue(MyApp.RegKey + "\Options", "WindowHeight", MDIForm1.Size.Height)

    End Sub

End Class
Public Class objOptionsMeasPage
    Public TextTab As String
    Public TextList As String
    Public DefaultViewChart As Boolean
    ''' <summary>
    ''' The captions come from resources named Res92_Page_ plus the page name, and the list text
    ''' adds _1, e.g. Res92_Page_MinMax_1.
    ''' </summary>
    Sub New(ByVal PageName As String)
        TextTab = ResLang.GetString("Res92_Page_" + PageName)
        TextList = ResLang.GetString("Res92_Page_" + PageName + "_1")
        ' The Boolean default True converts to the string "True", so RegValue is empty only when
        ' an empty value is stored; that case also means chart view.
        Dim RegValue As String = My.Computer.Registry.GetValue(MyApp.RegKey + "\Options\MeasPages", PageName, True)
        If RegValue = "" Then
            DefaultViewChart = True
        Else
            DefaultViewChart = CBool(RegValue)
        End If
    End Sub

End Class

Public Class objQualityStandard
    Public DefaultSettings As New Dictionary(Of String, objQualityDefaultSetting)
    Public IsDefaultAllSetings As Boolean

    ''' <summary>
    ''' Returns True when every validated default matches the device, and leaves IsDefaultSetting on
    ''' each entry to show which ones differ.
    ''' </summary>
    Public Function ValidateDefaultValeus(ByVal DeviceSettings As Dictionary(Of String, objSetting)) As Boolean
        Dim RegInput As Byte = 0
        IsDefaultAllSetings = True

        'RESET
        Dim keyValuePair As KeyValuePair(Of String, objQualityDefaultSetting)
        For Each keyValuePair In DefaultSettings
            keyValuePair.Value.IsDefaultSetting = True
        Next

        ' Register 1 of Q_System selects the column in ValueHex; it must hold 0 to 3, e.g. a value
        ' of 2 compares each setting with its ValueHex(2).
        If DeviceSettings("Q_System").Reg.ContainsKey(1) Then
            RegInput = DeviceSettings("Q_System").Reg(1).New_ValueDec
        Else 'Ni Kakovostne setup
            ' Without that register the flags stay at their reset value of True and the result is
            ' True.
            Return True
        End If

        For Each keyValuePair In DefaultSettings
            If keyValuePair.Value.Validate Then

                ' A default is only checked when the device has that setting, it can be edited,
                ' and it has an edit control.
                If DeviceSettings.ContainsKey(keyValuePair.Key) AndAlso (DeviceSettings(keyValuePair.Key).EditEnable And (DeviceSettings(keyValuePair.Key).EditControl <> "")) Then
                    If DeviceSettings(keyValuePair.Key).Reg.ContainsKey(1) Then
                        If keyValuePair.Value.ValueHex(RegInput) <> DeviceSettings(keyValuePair.Key).ValueHex Then
                            keyValuePair.Value.IsDefaultSetting = False
                            IsDefaultAllSetings = False
                        End If
                    End If

                End If
            End If
        Next
        Return IsDefaultAllSetings
    End Function
End Class
Public Class objQualityDefaultSetting
    ''' <summary>
    ''' The array holds four entries, indexed 0 to 3, one per possible value of the Q_System
    ''' selector register.
    ''' </summary>
    Public ValueHex(3) As String
    Public Flag As String
    Public Validate As Boolean
    Public IsDefaultSetting As Boolean

    Sub New(ByVal NewFlag As String, ByVal newValidate As Boolean, ByVal ValueHex0 As String, ByVal ValueHex1 As String, ByVal ValueHex2 As String, ByVal ValueHex3 As String)
        Flag = NewFlag
        Validate = newValidate

        ValueHex(0) = ValueHex0
        ValueHex(1) = ValueHex1
        ValueHex(2) = ValueHex2
        ValueHex(3) = ValueHex3
    End Sub

End Class
