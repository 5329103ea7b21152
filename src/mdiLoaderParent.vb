Imports System.IO               'required for all file IO processing.
Public Class mdiLoaderParent

#Region " Menu Item Processing"

    '*****************************************************************************
    '*****************************************************************************
    '                       MENU ITEM PROCESSING
    '*****************************************************************************
    '*****************************************************************************

#Region " Options Menu Processing"

    Private Sub SizeIconButtons(ByVal sz As Size, ByVal iconList As ImageList)

        ' The size is saved first because the LayoutCompleted handlers and the serial port menu
        ' read it back to choose an image list.
        My.Settings.IconScalingSize = sz           'set the application size

        '***** Set the Engine Parent Menu Images
        mnEngine.DropDownItems(0).Image = iconList.Images(1)
        ' The Engine menu lists Get before Send, while the image lists put Send at 0 and Get at 1.
        ' That is why the indexes are swapped here but not on the toolstrip.
        mnEngine.DropDownItems(1).Image = iconList.Images(0)

        ' *** Set the System Parent Menu Images
        mnSystem.DropDownItems(0).Image = iconList.Images(2)
        mnSystem.DropDownItems(1).Image = iconList.Images(3)
        mnSystem.DropDownItems(3).Image = iconList.Images(4)
        mnSystem.DropDownItems(4).Image = iconList.Images(5)

        '***** Set the Dealer Parent Menu Images
        mnDealer.DropDownItems(2).Image = iconList.Images(6)
        mnDealer.DropDownItems(4).Image = iconList.Images(7)
        mnDealer.DropDownItems(5).Image = iconList.Images(8)
        mnDealer.DropDownItems(6).Image = iconList.Images(9)

        '****** Set the Options Parent Menu Images
        mnOptions.DropDownItems(2).Image = iconList.Images(10)
        mnAppearance.DropDownItems(0).Image = iconList.Images(14)
        mnAppearance.DropDownItems(1).Image = iconList.Images(15)

        ' ****** Set the Menu Strip
        MenuStrip.ImageScalingSize = sz

        '***** Set the Engine & System Toolstrip
        EngineSystemToolStrip.Items(0).Image = iconList.Images(0)
        EngineSystemToolStrip.Items(1).Image = iconList.Images(1)
        EngineSystemToolStrip.Items(3).Image = iconList.Images(2)
        EngineSystemToolStrip.Items(4).Image = iconList.Images(3)
        EngineSystemToolStrip.Items(6).Image = iconList.Images(4)
        EngineSystemToolStrip.Items(7).Image = iconList.Images(5)
        EngineSystemToolStrip.ImageScalingSize = sz

        '***** Set the Dealer Toolstrip
        DealerToolStrip.Items(2).Image = iconList.Images(6)
        DealerToolStrip.Items(4).Image = iconList.Images(7)
        DealerToolStrip.Items(5).Image = iconList.Images(8)
        DealerToolStrip.Items(6).Image = iconList.Images(9)
        DealerToolStrip.ImageScalingSize = sz

        '************************************************************************************
        '************************************************************************************
        '************************************************************************************
        'We resized the toolstrip dealer.  If this is the first time, it may not resize
        'properly just doing a show() or update().  So, I will code some minor resizing
        'so that the toolstrip resizes itself properly.  This is totally transparent to
        'the user.  Only a few milliseconds
        '***********************************************************************************
        '
        Dim stripSize As Size                                         'a temporary filler
        '******* Do the Engine / System toolstrip
        stripSize = EngineSystemToolStrip.Size
        ' The net size is unchanged. For example, 976x39 goes to 977x40 and back to 976x39, but
        ' each assignment forces a new layout with the new ImageScalingSize.
        stripSize.Width = stripSize.Width + 1
        stripSize.Height = stripSize.Height + 1
        EngineSystemToolStrip.Size = stripSize
        stripSize.Width = stripSize.Width - 1
        stripSize.Height = stripSize.Height - 1
        EngineSystemToolStrip.Size = stripSize
        '************ Now do the dealer tool strip
        stripSize = DealerToolStrip.Size
        stripSize.Width = stripSize.Width + 1
        stripSize.Height = stripSize.Height + 1
        DealerToolStrip.Size = stripSize
        stripSize.Width = stripSize.Width - 1
        stripSize.Height = stripSize.Height - 1
        DealerToolStrip.Size = stripSize

        '******************************************************************
        '******************************************************************
    End Sub

    Private Sub LargeIconButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnLargeIconButtons.Click
        Call SizeIconButtons(New Size(32, 32), Icon32x32ImageList)           'Set all images to 32x32
    End Sub

    Private Sub SmallIconButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSmallIconButtons.Click
        Call SizeIconButtons(New Size(16, 16), Icon16x16ImageList)             'Set all images to 16x16
    End Sub

#End Region

#Region " Engine Menu Processing"
    '*****************************************************************************
    '*****************************************************************************
    '                       CODE TO PROCESS THE ENGINE MENU
    '*****************************************************************************
    '*****************************************************************************

    '******** **************************************************************************
    '******** Send Code to the TIU
    '******** **************************************************************************

    Private Sub mnSendCodeToTIU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendCodeToTIU.Click, _
            btSendCodeToTIU.Click

        ' Every child window disables the whole menu strip, both toolstrips and the minimize box.
        ' Nothing in this class calls EnableChoices with True, so turning them back on has to
        ' happen through the public EnableChoices.
        Dim frm As New frmSendingCodeToTIU
        frm.MdiParent = Me
        Call EnableChoices(False)                           'Disable Dealer Menu Choices
        frm.Show()

    End Sub

    '******** **************************************************************************
    '******** Send Code to the Remote
    '******** **************************************************************************

    Private Sub mnSendCodeToRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendCodeToRemote.Click, _
        btSendCodeToRemote.Click

        Dim frm As New frmSendingCodeToRemote
        frm.MdiParent = Me
        Call EnableChoices(False)
        frm.Show()

    End Sub

    '******* *******************************************************************************
    '******* Send a Sound File to the Engine
    '******* ******************************************************************************

    Private Sub mnSendSoundToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendSoundToEngine.Click, _
        btSendSoundToEngine.Click

        Dim frm As New frmSendingSoundToEngine

        frm.MdiParent = Me
        Call EnableChoices(False)
        frm.Show()

    End Sub

    '******* *******************************************************************************
    '******* Get a Sound File from the Engine
    '******* ******************************************************************************

    Private Sub mnGetSoundFromEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGetSoundFromEngine.Click, _
        btGetSoundFileFromEngine.Click

        Dim frm As New frmGettingSoundFromEngine
        frm.MdiParent = Me
        Call EnableChoices(False)
        frm.Show()

    End Sub

#End Region

#Region " Dealer Menu Processing"
    '****************************************************************************************
    '****************************************************************************************
    '                       CODE TO PROCESS THE DEALER MENU
    '****************************************************************************************
    '****************************************************************************************

    '******* ******************************************************************************
    '******** DEALER LOGIN   *****************************************************************
    '******* ******************************************************************************

    Private Sub mnDealer_DropDownOpening1(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                    Handles mnDealer.DropDownOpening

        ' The login state is worked out again from DealerNumber each time the menu opens. An empty
        ' string always means logged out.
        If (My.Settings.DealerNumber = "") Then
            mnDealer.DropDownItems(0).Text = "Service Center Dealer Login"
            mnDealer.DropDownItems(0).ToolTipText = "Click here to Login"
            Call EnableDealerChoices(False)
            mnLogin.Image = DealerImageList.Images(0)       'not logged in icon
            bnLogin.Image = DealerImageList.Images(0)       'not loggen in icon
        Else
            mnDealer.DropDownItems(0).Text = "Logged in as ******"
            mnDealer.DropDownItems(0).ToolTipText = "Click here to Logout"
            Call EnableDealerChoices(True)
            mnLogin.Image = DealerImageList.Images(1)           'Logged in Icon
            bnLogin.Image = DealerImageList.Images(1)           'logged in Icon
        End If

    End Sub

    Private Sub EnableDealerChoices(ByVal setting As Boolean)
        mnViewMfgDataReport.Enabled = setting
        mnGetMfgDataFromEngine.Enabled = setting
        mnSendMfgDataToEngine.Enabled = setting
        mnSendMfgDataToEngineWithSound.Enabled = setting
        bnGetMfgDataFromEngine.Enabled = setting
        bnSendMfgDataToEngine.Enabled = setting
        bnSendMfgDataToEngineWithSound.Enabled = setting
        bnViewMfgDataReport.Enabled = setting
    End Sub

    Private Sub mnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnLogin.Click, bnLogin.Click

        ' The same button toggles login and logout. After the login dialog closes, the state below
        ' is read from DealerNumber again, so a cancelled or failed login leaves the dealer
        ' choices disabled.
        If (My.Settings.DealerNumber = "") Then
            dlgDealerLogin.ShowDialog()                     'Do the dealer login
        Else
            ' Perform a Logout
            My.Settings.DealerNumber = ""
            ' Logging out also clears the last serial number, so the next dealer does not see it.
            My.Settings.LastSerialNumber = ""
        End If

        If (My.Settings.DealerNumber = "") Then             'didn't setup the dealer number, so return to login
            bnLogin.Image = DealerImageList.Images(0)       'set the button image to non logged in icon
            mnLogin.Image = DealerImageList.Images(0)       'set the menu image to non logged in icon
            bnLogin.ToolTipText = "Click here to Login"
            Call EnableDealerChoices(False)                 'disable dealer choices
        Else
            bnLogin.Image = DealerImageList.Images(1)       '*** set the bubbon and menu to logged in
            mnLogin.Image = DealerImageList.Images(1)
            bnLogin.ToolTipText = "Logged in as ******" & Chr(13) + Chr(10) & "Click here to Logout"
            Call EnableDealerChoices(True)                  ' enable the dealer choices

        End If


    End Sub

    '******* ************************************************************************************
    '******* GET THE MFG DATA FROM THE ENGINE
    '******* ************************************************************************************

    Private Sub mnGetMfgDataFromEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles mnGetMfgDataFromEngine.Click, bnGetMfgDataFromEngine.Click

        Dim frm As New frmGettingMfgDataFromEngine  'create the form
        frm.MdiParent = Me                          'to the parent
        ' Despite its name, this call disables the menus and toolstrips while the child form is
        ' open.
        Call EnableChoices(False)                       'enable just the main MDI Form
        frm.Show()

    End Sub

    '******* ********************************************************************************
    '******* View the Manufacturing Report Data
    '******* ********************************************************************************
    Private Sub mnViewMfgDataReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnViewMfgDataReport.Click, bnViewMfgDataReport.Click

        Dim frm As New frmViewMfgDataReport         'create the form
        frm.MdiParent = Me                          'to the parent
        Call EnableChoices(False)                       'enable just the main mdi form
        frm.Show()

    End Sub

    '******* ********************************************************************************
    '******* Send the Manufacturing data to the engine
    '******* ********************************************************************************

    Private Sub mnSendMfgDataToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnSendMfgDataToEngine.Click, bnSendMfgDataToEngine.Click

        Dim frm As New frmSendingMfgDataToEngine
        frm.MdiParent = Me
        Call EnableChoices(False)                       'enable just the main mdi form
        frm.Show()

    End Sub

    '******* *******************************************************************************
    '******** SEND MFG DATA TO THE ENGINE WITH A SOUND FILE
    '******* ******************************************************************************
    Private Sub mnSendMfgDataToEngineWithSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnSendMfgDataToEngineWithSound.Click, bnSendMfgDataToEngineWithSound.Click

        Dim frm As New frmSendingMfgDataToEngineWithSound
        frm.MdiParent = Me
        Call EnableChoices(False)                       'enable just the main mdi form
        frm.Show()

    End Sub


#End Region

#Region " Serial Port Menu Processing"
    '*****************************************************************************
    '*****************************************************************************
    '                   CODE TO PROCESS THE SERIAL PORT MENU
    '*****************************************************************************
    '*****************************************************************************
    ' This code will read in the list of Serial Ports from the system, and build the menu dynamically.
    ' The Item Click event will pass the name of the Serial Port selected
    '
    Private Sub mnSerialPort_DropDownItemClicked(ByVal sender As System.Object, _
                        ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnSerialPort.DropDownItemClicked
        Dim idx As Integer                          'for cleaning up
        Dim itm As ToolStripItem
        Dim sz As Size                              'used to check on what list to use.


        '****** Handle the Communications Window
        If e.ClickedItem.Text = mnSerialPort.DropDownItems(mnSerialPort.DropDownItems.Count - 1).Text Then
            ' Only the Communications Window item, which is always the last entry, reaches this
            ' branch. It opens its own child form and skips the port selection below.
            Dim frm As New frmCommunicationWindow
            frm.MdiParent = Me
            Call EnableChoices(False)                       'enable just the main mdi form
            frm.Show()
            Exit Sub
        End If


        '********* Clean up any check marks that are on a name prior to this one.
        For idx = (mnSerialPort.DropDownItems.Count - 3) To 0 Step -1
            itm = mnSerialPort.DropDownItems(idx)
            itm.Image = Nothing
        Next

        '****** Check for the case where NO COM Ports are selected, i.e. Auto Search used.
        If e.ClickedItem.Text = mnSerialPort.DropDownItems(0).Text Then
            Exit Sub
        End If

        sz = My.Settings.IconScalingSize()

        ' The check mark comes from the list that matches the saved icon size, so it lines up with
        ' the other menu images.
        If sz = New Size(16, 16) Then                               'set the size of the item to the list
            e.ClickedItem.Image = Icon16x16ImageList.Images(11)               ' otherwise, set it to the 32x32
        Else
            e.ClickedItem.Image = Icon32x32ImageList.Images(11)               'checkmark next to the selected image
        End If

        ' Tag holds the bare port name set in DropDownOpening, not the menu text. Ports that
        ' failed the open test are disabled, so they cannot be clicked and stored here.
        My.Settings.ComPort = e.ClickedItem.Tag.ToString     'get the the clicked com port name

    End Sub


    Private Sub mnSerialPort_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSerialPort.DropDownOpening

        Dim itm As ToolStripItem, idx As Integer
        Dim s As String
        Dim iconList As ImageList
        Dim probePort As IO.Ports.SerialPort
        Dim sz As Size

        'Be sure an auto search is always the first entry in the drop down
        itm = mnSerialPort.DropDown.Items(0)
        sz = My.Settings.IconScalingSize()

        ' Only an exact 16x16 setting picks the small list. Any other stored size falls back to
        ' the 32x32 list.
        If sz = New Size(16, 16) Then                               'set the image list to clone
            iconList = Icon16x16ImageList                     ' then sixes list to the 32x32
        Else
            iconList = Icon32x32ImageList
        End If

        ' The first item is read into itm before the list is cleared, and then added back. That
        ' keeps the designer's auto-search item, together with the Click handler bound to it by
        ' Handles, across every rebuild. Clearing first would lose it.
        mnSerialPort.DropDownItems.Clear()              'Repopulate it each time
        'we only mess with the image.
        itm.ImageScaling = ToolStripItemImageScaling.None
        itm.Tag = "Auto"                                'item used to determine search capability
        itm.Image = iconList.Images(12)                       'take the search for tiu from the search stuff
        If My.Settings.ComPort = itm.Tag.ToString() Then
            ' Index 11 is the "checked.ico" entry in both lists. It replaces the search icon when
            ' "Auto" is the stored port.
            itm.Image = iconList.Images(11)                   'set the check mark if selected.
        End If
        mnSerialPort.DropDownItems.Add(itm)             'add this autoport item
        mnSerialPort.DropDownItems.Add(New ToolStripSeparator())        ' and add a separator line
        ' fetch the serial ports from the system
        Try
            ' If the system reports no ports, the array is empty and neither loop runs. Any
            ' exception while listing ports is swallowed by the outer Catch, leaving only the auto
            ' item and the separator before the Communications Window item.
            Dim SerialPorts(My.Computer.Ports.SerialPortNames.Count - 1) As String
            For idx = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                SerialPorts(idx) = My.Computer.Ports.SerialPortNames.Item(idx)
            Next idx
            Array.Sort(SerialPorts)                     'sort on port name
            For idx = 0 To SerialPorts.Length - 1
                s = SerialPorts(idx)
                '------- test the serial port to be sure we can open it
                probePort = New IO.Ports.SerialPort
                itm = New ToolStripMenuItem("Use " & s & " for TIU")
                itm.DoubleClickEnabled = True
                ' Opening and closing the port at once is the availability test. A port that
                ' throws, for example one held by another program, stays in the list but is marked
                ' unavailable and disabled.
                Try
                    probePort.PortName = s
                    probePort.Open()
                    probePort.Close()
                Catch ex As Exception
                    itm.Text &= " - unavailable"
                    itm.Enabled = False
                End Try
                itm.ImageScaling = ToolStripItemImageScaling.None
                itm.Tag = s                             'keep the name of the port for later
                If My.Settings.ComPort = itm.Tag.ToString() Then
                    itm.Image = iconList.Images(11)           'set the check mark if selected.
                End If
                mnSerialPort.DropDownItems.Add(itm)     'and add this item  readd it with default names
            Next
        Catch ex As Exception

        End Try

        ' This item is always added last. DropDownItemClicked finds it by comparing the clicked
        ' text with the last item's text, so nothing may be added after it. It is created hidden
        ' and is disabled while ComPort is "Auto".
        itm = New ToolStripMenuItem("Communications Window")
        itm.ImageScaling = ToolStripItemImageScaling.None
        itm.Tag = "CommWindow"
        itm.Visible = False
        itm.Image = iconList.Images(13)
        ' "Auto" is the same string as the Tag of the auto-search item and the fallback value set
        ' in Load.
        If My.Settings.ComPort = "Auto" Then
            itm.Enabled = False
        End If
        mnSerialPort.DropDownItems.Add(itm)

    End Sub
#End Region

#Region "Dealer Toolstrip Processing"
    '**********************************************************************
    '**********************************************************************
    '*****   Subroutines to process the dealer toolstrip
    '*****
    '*****
    '**********************************************************************
    '**********************************************************************

    Private Sub bnGetEEDataFromRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGetEEDataFromTheRemote.Click, bnGetEEDataFromRemote.Click

        Dim frm As New frmGettingEEDataFromRemote
        frm.MdiParent = Me
        Call EnableChoices(False)                       'enable just the main mdi form
        frm.Show()
    End Sub

    Private Sub bnSendEEDataToRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSendEEDataToTheRemote.Click, bnSendEEDataToRemote.Click

        Dim frm As New frmSendingEEDataToRemote
        frm.MdiParent = Me
        Call EnableChoices(False)                       'enable just the main mdi form
        frm.Show()
    End Sub

    Private Sub AutoSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoSearchToolStripMenuItem.Click

        Dim frm As New frmAutoSearchForTIU
        frm.MdiParent = Me
        Call EnableChoices(False)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Each layout of either strip reapplies the saved icon size. This also runs the size nudging
    ''' in SizeIconButtons, which lays the strips out again.
    ''' </summary>
    Private Sub EngineSystemToolStrip_LayoutCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles EngineSystemToolStrip.LayoutCompleted
        Dim sz As Size

        sz = My.Settings.IconScalingSize()

        If sz = New Size(16, 16) Then                               'set the image list to clone
            Call SizeIconButtons(sz, Icon16x16ImageList)                     ' then sixes list to the 32x32
        Else
            Call SizeIconButtons(sz, Icon32x32ImageList)
        End If

    End Sub

    Private Sub DealerToolStrip_LayoutCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DealerToolStrip.LayoutCompleted
        Dim sz As Size

        sz = My.Settings.IconScalingSize()

        If sz = New Size(16, 16) Then                               'set the image list to clone
            Call SizeIconButtons(sz, Icon16x16ImageList)                     ' then sixes list to the 32x32
        Else
            Call SizeIconButtons(sz, Icon32x32ImageList)
        End If
    End Sub

    Private Sub AboutToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem3.Click
        dlgAbout.ShowDialog()
    End Sub

    Private Sub ServiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServiceToolStripMenuItem.Click
        dlgService.ShowDialog()
    End Sub

#End Region

#End Region

#Region " General Form Processing"
    '**********************************************************************
    '**********************************************************************
    '**********************************************************************
    '**************  GENERAL PROCESSING OF THE FORM
    '**********************************************************************
    '**********************************************************************
    '**********************************************************************

    Public Sub EnableChoices(ByVal setting As Boolean)
        'enable all choices
        MenuStrip.Enabled = setting                 'all of the menus
        ' The strips are disabled as a whole, so the single items keep their own Enabled state,
        ' such as the dealer choices, for when the strips are turned back on.
        EngineSystemToolStrip.Enabled = setting     'entire engine / system toolstrip
        DealerToolStrip.Enabled = setting           'entire dealer toolstrip
        MinimizeBox = setting                       'minimize button on form
        Me.Update()

    End Sub
    Private Sub mdiLoaderParent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub 'the Application.Exit below closes this form again
        ' With children open, the default button is No, so pressing Enter keeps the application
        ' running.
        If (MdiChildren.Length <> 0) Then                       'process any open forms
            If MsgBox("Applications are stil being processed." & Chr(13) & Chr(10) & _
                        Chr(13) & Chr(10) & "Are you sure you want to exit?", _
                            MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True                                 'abort the exit from the application
                Exit Sub
            End If
        End If
        ' We will always eventually close and exit.
        '*******************************************************************
        '******* With this shutdown, the user will always have to log in again to work
        '******* with the dealer features
        My.Settings.DealerNumber = ""           '******* Force a logout so they have to relogin

        ' Reaching this point, the dealer number has already been cleared, so the next start
        ' always begins logged out. Load would still accept a saved number if one remained.
        Application.Exit()                                      'kill the thread
    End Sub

    Private Sub mdiLoaderParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Store the name into the title of the form
        Me.Text = My.Application.Info.Title

        Dim mypath As String

        Try                                             'try to check if the folder is setup on startup
            ' The folder sits beside the executable. If it cannot be created, the error is only
            ' shown and loading goes on.
            mypath = Application.StartupPath + ("\My MELMEZA Files")          'write to the same folder we run from
            If My.Computer.FileSystem.DirectoryExists(mypath) = False Then
                My.Computer.FileSystem.CreateDirectory(mypath)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' ***** Set up the dealer login state

        mnDealer.Visible = My.Settings.DealerVersion            'Be sure to show the dealer stuff if necessary
        ' Without the dealer version, the dealer menu and toolstrip stay hidden, but their enabled
        ' state is still set below.
        DealerToolStrip.Visible = My.Settings.DealerVersion     'if not necessary, we don't mess with the options

        If My.Settings.DealerNumber = "" Then                   'if there is no default dealer number
            bnLogin.Image = DealerImageList.Images(0)           'set up the not logged in as button
            mnLogin.Image = DealerImageList.Images(0)           'and the not logged in as menu item 
            bnLogin.ToolTipText = "Click to Login"
            Call EnableDealerChoices(False)                     'disable all but the logout item
        Else
            bnLogin.Image = DealerImageList.Images(1)           'set the dealer number
            mnLogin.Image = DealerImageList.Images(1)           'set the menu item also
            bnLogin.ToolTipText = "Logged in as ******" + Chr(13) + Chr(10) + "Click to Logout"
            ' The dealer choices are enabled from the saved number alone, without checking for a
            ' connected engine.
            Call EnableDealerChoices(True)                      'enable all dealer choices, even without an engine
        End If

        Dim portNames() As String
        ' With no serial ports the bounds are 0 To -1, which gives an empty array. BinarySearch
        ' then returns a negative value, so ComPort is reset to "Auto".
        ReDim portNames(0 To My.Computer.Ports.SerialPortNames.Count - 1)
        My.Computer.Ports.SerialPortNames.CopyTo(portNames, 0)
        ' BinarySearch needs a sorted array and the same comparer. Sorting with the default
        ' comparer here keeps the two consistent.
        Array.Sort(portNames)
        ' A port saved in an earlier session that no longer exists is dropped, so the menu never
        ' shows a check mark on a missing port.
        If Array.BinarySearch(portNames, My.Settings.ComPort) < 0 Then
            My.Settings.ComPort = "Auto"                        ' Back to Auto if not found
        End If

    End Sub

#End Region

End Class
