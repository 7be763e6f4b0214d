Imports System.Reflection

''' <summary>
''' The main window's own handlers: the favourites list, the address box, the menus and closing.
''' </summary>
Public Class MdiFormTests
    ''' <summary>
    ''' Returns the default instance from My.Forms rather than a new form, so every test here works
    ''' on the same shared main window.
    ''' </summary>
    Private Shared ReadOnly Property MDIForm1 As MDIForm1
        Get
            Return MiQen2.My.MyProject.Forms.MDIForm1
        End Get
    End Property

    ''' <summary>
    ''' Calls a private instance handler of MDIForm1 by name through reflection, passing Sender and
    ''' e as the event would; a misspelt name makes GetMethod return Nothing and the Invoke throw.
    ''' </summary>
    Private Shared Sub Handle(ByVal Handler As String, ByVal Sender As Object, ByVal e As EventArgs)
        GetType(MiQen2.MDIForm1).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MDIForm1, {Sender, e})
    End Sub

    ''' <summary>
    ''' Builds a favourite from the IP port settings through CommPortobjClone, then gives it its own
    ''' address, a zero delay and a description.
    ''' </summary>
    Private Shared Function Favourite(ByVal Description As String, ByVal Address As String) As FavCommPortObj
        Dim Fav As New FavCommPortObj
        Fav.CommPort = (New CommPortobjClone).Clone(MyComms.ComObj("IP"))
        Fav.CommPort.DeviceAddress = Address
        Fav.CommPort.IP_Delay = "0"
        Fav.DeviceDescription = Description
        Return Fav
    End Function

    <Fact>
    Public Sub FavouritesRenameDeleteOneAndDeleteAll()
        ShowMainForm()
        With MDIForm1
            ' The list is filled and index 1 picked while RefreshFavorites is False; in
            ' InstrumentTests the same selection with it True connects through the favourite.
            .RefreshFavorites = False
            .cmbFavorites.Items.Clear()
            .cmbFavorites.Items.Add(Favourite("First", "1"))
            .cmbFavorites.Items.Add(Favourite("Second", "2"))
            .cmbFavorites.Items.Add(Favourite("Third", "3"))
            .cmbFavorites.SelectedIndex = 1
            .RefreshFavorites = True

            .txtRename.Text = "Renamed"
            ' Enter as Mono delivers it from the drop-down's text box: KeyUp only.
            GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(.txtRename.TextBox, {New KeyEventArgs(Keys.Enter)})
            ' The rename replaces the description of the selected favourite in place: its display
            ' text starts with the new name and a space, and the selection and count stay as they
            ' were.
            Assert.Equal("Renamed", .cmbFavorites.Items(1).DeviceDescription)
            Assert.StartsWith("Renamed ", .cmbFavorites.Items(1).ToString)
            Assert.Equal(1, .cmbFavorites.SelectedIndex)
            Assert.Equal(3, .cmbFavorites.Items.Count)

            ' Deleting the selected favourite (Second) moves Third up to index 1.
            .cmdConnectionSelected.PerformClick()
            Assert.Equal(2, .cmbFavorites.Items.Count)
            Assert.Equal("Third", .cmbFavorites.Items(1).DeviceDescription)

            .CmdConnectionsAll.PerformClick()
            Assert.Equal(0, .cmbFavorites.Items.Count)
        End With
    End Sub

    ' Read settings from the Connection window brings the settings window to the front with its
    ' menus unlocked.
    <Fact>
    Public Sub ReadSettingsUnlocksTheSettingsMenus()
        ShowMainForm()
        Using Instrument As Process = StartInstrument()
            BringToFrontAsAUser(MDIForm1.cmdDevices)
            MDIForm1.mnuReadSettings.PerformClick()
            Instrument.Kill()
        End Using
        Assert.Equal("frmNastavitve", MDIForm1.ActiveChildName)
        ' And on Booleans is True only if each of the three menus is enabled.
        Assert.True(MDIForm1.mnuDownload.Enabled And MDIForm1.mnuSave.Enabled And MDIForm1.mnuPreview.Enabled)
    End Sub

    <Fact>
    Public Sub AddressBoxTakesDigitsAndBackspaceOnly()
        ShowMainForm()
        ' 7 and Backspace must pass with Handled False, while a letter and a dot must be swallowed
        ' with Handled True.
        For Each Key As Char In {"7"c, ChrW(Keys.Back), "a"c, "."c}
            Dim e As New KeyPressEventArgs(Key)
            Handle("txtAddress_KeyPress", MDIForm1.txtAddress, e)
            Assert.Equal(Not (Char.IsDigit(Key) Or Key = ChrW(Keys.Back)), e.Handled)
        Next
    End Sub

    ' Mono lays a tool strip text box out as wide as its text: the Address box, empty when first
    ' laid out, still shows a text box as wide as its item.
    <Fact>
    Public Sub AddressBoxShowsATextBoxAsWideAsItsItem()
        ShowMainForm()
        Assert.Equal(MDIForm1.txtAddress.Width, MDIForm1.txtAddress.TextBox.Width)
    End Sub

    <Fact>
    Public Sub ClosingSavesOptionsAndFavouritesToTheRegistry()
        ShowMainForm()
        ' One favourite is left in the list, so FavCount must read 1 and Fav#1 must hold its
        ' description.
        MDIForm1.cmbFavorites.Items.Clear()
        MDIForm1.cmbFavorites.Items.Add(Favourite("Kept", "5"))
        MyComms.DeviceAddress = "12"
        ' The closing handler is called directly with an uncancelled user close, so its saving
        ' runs while the form stays open for the other tests.
        Handle("MDIForm1_FormClosing", MDIForm1, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Equal("1", My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm", "FavCount", ""))
        Assert.Equal("Kept", My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\Fav#1", "Description", ""))
        Assert.Equal("12", My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm", "DeviceAddress", ""))
        ' Only the presence of WindowWidth is checked, because its value depends on the window's
        ' size.
        Assert.NotNull(My.Computer.Registry.GetValue(MyApp.RegKey & "\Options", "WindowWidth", Nothing))
    End Sub
End Class
