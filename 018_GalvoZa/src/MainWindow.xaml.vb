' Runs a WPF window that loads a device library by name and drives it through late-bound calls.
' The library is built first as a .NET type and, if that fails, as a COM object. A background
' thread configures it from a snapshot of the form's fields, then hands it to the UI thread, where
' it becomes hopt. Progress and status text arrive through objCom events and are marshalled onto
' the dispatcher before touching controls. A 500 ms timer polls the library's health and switches
' to recovery when asked, a preset combo fills the hardware fields, and a button runs a ClickOnce
' update check.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading

Public Class MainWindow

    ''' <summary>
    ''' Late-bound library instance, Nothing until InitLib completes; every caller tests for
    ''' Nothing, and it is only assigned on the UI thread through Dispatcher.Invoke.
    ''' </summary>
    Private hopt = Nothing
    ''' <summary>
    ''' Set from checkhealth's result so that the next tick calls recover instead of polling again.
    ''' </summary>
    Private needrecover As Boolean = False
    Private WithEvents Tmr As New DispatcherTimer With {.Interval = New TimeSpan(0, 0, 0, 0, 500), .IsEnabled = False}

    ''' <summary>
    ''' Passed to the library as both callback and notifier; its events are wired to the UI update
    ''' methods in the constructor.
    ''' </summary>
    Private objCom As New clsCOMInterop
    ''' <summary>
    ''' Stays False until Window_Loaded, so the preset handler ignores selection changes raised
    ''' while the window is still being built.
    ''' </summary>
    Private frmLoaded As Boolean
    Private wkThread As Thread
    ''' <summary>
    ''' Copies the field values on the UI thread so the worker thread never reads controls.
    ''' </summary>
    Private Structure InitParam
        Public m_modName, m_prodID, m_addr1, m_addr2 As String
        Public m_eepType As Short
        Public m_eepAddr, m_eepAddrWidth As String
        Public Sub New(ByVal modName As String, ByVal prodID As String, ByVal addr1 As String, ByVal addr2 As String, ByVal eepType As Short, ByVal eepAddr As String, ByVal eepAddr16 As Boolean)
            m_modName = modName
            m_prodID = prodID
            m_addr1 = addr1
            m_addr2 = addr2
            m_eepType = eepType
            m_eepAddr = eepAddr
            ' Kept as text and converted with CUInt later, so True gives 16 and False gives 8.
            m_eepAddrWidth = IIf(eepAddr16, "16", "8")
        End Sub
    End Structure
    Public Delegate Sub dAnnounceProgress(newPRG As Single)
    ''' <summary>
    ''' Wraps UpdateProgress so that the dispatcher can call the same method again on the UI thread.
    ''' </summary>
    Private AnnouncePRG As New dAnnounceProgress(AddressOf UpdateProgress)

    Public Delegate Sub dAnnounceStatus(newStatus As String)
    Private AnnounceStatus As New dAnnounceStatus(AddressOf UpdateStatus)
    ' make GUI updates thread-safe, otherwise .Net can throw "calling thread cannot access this object"
    Private Sub UpdateProgress(ByVal prg As Single)
        If pbar.Dispatcher.CheckAccess Then
            ' Clamps to the bar's 0..100 range, so 120 shows as 100 and -5 as 0.
            pbar.Value = Math.Min(Math.Max(0, prg), 100)
        Else
            ' Asynchronous repost; when it runs on the UI thread, CheckAccess passes and the value
            ' is set.
            pbar.Dispatcher.BeginInvoke(AnnouncePRG, prg)
        End If
    End Sub

    Private Sub UpdateStatus(ByVal sts As String)
        If lstStatus.Dispatcher.CheckAccess Then
            ' Inserting at index 0 keeps the newest message at the top of the list.
            lstStatus.Items.Insert(0, sts)
        Else
            lstStatus.Dispatcher.BeginInvoke(AnnounceStatus, sts)
        End If
    End Sub

    Private Sub cmdDiag_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles cmdDiag.Click
        Try
            ' Errors from the late-bound call, such as a missing member, are caught and shown in
            ' the list.
            If Not hopt Is Nothing Then
                hopt.ShowDiagnostics()
            End If
        Catch ex As Exception
            lstStatus.Items.Insert(0, "cmdDiag: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdUser_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles cmdUser.Click
        Try
            If Not hopt Is Nothing Then
                hopt.ShowUserMenu()
            End If
        Catch ex As Exception
            lstStatus.Items.Insert(0, "cmdUser: " & ex.Message)
        End Try
    End Sub

    Private Sub cmdInit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles cmdInit.Click
        ' Captures the current fields; the combo index becomes the Short EEP type.
        Dim param As New InitParam(txtLibName.Text, txtPID.Text, txtTestAddr1.Text, txtTestAddr2.Text, cmbEEP.SelectedIndex, txtEEPAddr.Text, chkAddr16.IsChecked.Value)
        wkThread = New Thread(AddressOf InitLib)
        wkThread.Name = "background"
        ' Initialization runs off the UI thread so that device detection does not freeze the
        ' window.
        wkThread.Start(param)
    End Sub

    ' a separate thread for initialization 
    Private Sub InitLib(param As InitParam)
        Dim obj As Object = Nothing
        Try
            ' Expects "Assembly.Class": for "Prod.Cls" the assembly is "Prod" and the type is
            ' "Prod.Cls". A name without a dot throws here, which falls through to the COM
            ' attempt, and tokens after the second are ignored.
            Dim tokens = param.m_modName.Split("."c)
            obj = Activator.CreateInstance(tokens(0), tokens(0) & "." & tokens(1)).Unwrap
        Catch ex As Exception
            UpdateStatus("cmdInit: Failed to init NET. Trying COM...")
            Try
                ' The full name is used as the COM ProgID.
                obj = CreateObject(param.m_modName)
            Catch ex2 As Exception
                UpdateStatus("cmdInit " & ex2.Message)
            End Try
        End Try
        ' if either .net or com control is invoked
        If Not obj Is Nothing Then
            Try
                ' The callback and notifier are registered before any property is set, so messages
                ' raised during configuration reach the status list.
                obj.NetHostCallBack = objCom
                ' 1020c => pid = 1020, addr=c
                ' 0xF002 => F002
                obj.addnotifier(objCom)
                ' The "&H" prefix makes CUInt read the text as hex, so "F002" becomes 61442. Empty
                ' or non-hex text throws, and the remaining setup is skipped by the catch below.
                obj.ProductID = CUInt("&H" & param.m_prodID)
                obj.Address1 = CUInt("&H" & param.m_addr1)
                obj.Address2 = CUInt("&H" & param.m_addr2)
                obj.EEPType = CInt(param.m_eepType)
                obj.EEPAddress = CUInt("&H" & param.m_eepAddr)
                obj.EEPAddrWidth = CUInt(param.m_eepAddrWidth)
                ' A one-element array is handed to the detection call. An upper bound above 0
                ' means entries came back, and the first name is read from index 1; an unchanged
                ' array leads to initialization with an empty name.
                Dim names(0) As String
                obj.DetectAllNew(names)
                If UBound(names) > 0 Then
                    obj.initialize3(names(1), Nothing)
                Else
                    UpdateStatus("cmdInit: Could not detect any devices.")
                    obj.initialize3("", Nothing)
                End If
            Catch ex As Exception
                UpdateStatus("cmdInit " & ex.Message)
            End Try
            ' tell UI thread to do stuff
            Me.Dispatcher.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                                                                             hopt = obj
                                                                             hopt.ShowDiagnostics()
                                                                         End Sub))
        End If
    End Sub
    Private Sub chkHealthPoll_Checked(sender As Object, e As System.Windows.RoutedEventArgs) Handles chkHealthPoll.Checked, chkHealthPoll.Unchecked
        ' Checked and Unchecked share this handler; the nullable IsChecked turns the timer on or
        ' off.
        Tmr.IsEnabled = chkHealthPoll.IsChecked
    End Sub

    ''' <summary>
    ''' Tick runs on the UI thread, so it calls hopt and touches the timer without marshalling.
    ''' </summary>
    Private Sub Tmr_Tick(sender As Object, e As System.EventArgs) Handles Tmr.Tick
        If hopt IsNot Nothing Then
            ' Alternates the two calls. After checkhealth reports trouble, one recover attempt
            ' follows; a zero result from it sets the timer enabled, and either way the next tick
            ' goes back to checkhealth.
            If needrecover Then
                needrecover = False
                If hopt.recover(New String(" ")) = 0 Then Tmr.IsEnabled = True
            Else
                ' only use fast polling
                needrecover = hopt.checkhealth(New String(" "), 0)
            End If
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '    constructor
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AddHandler objCom.AnnounceProgress, AddressOf UpdateProgress
        ' The events may be raised from the worker thread; both handlers marshal to the dispatcher
        ' themselves.
        AddHandler objCom.AnnounceStatus, AddressOf UpdateStatus
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Entry point for this winform
    ' parse arguments of the form -libname=product.class or -LIBNAME=xxx
    ' initialize name, pid, addr1, addr2, eeptype, eepaddr, iseeprom16bit
    ' retrieve the hardware parameters becuase we can not set up default values in the "host"
    ' alternatively, we could ask this form to send those paramters to optica
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' Element 0 is the executable path, so arguments are read from index 1.
            Dim args() As String = System.Environment.GetCommandLineArgs
            If args.Length > 1 Then
                Dim argHash As New System.Collections.Generic.Dictionary(Of String, String)
                For i = 1 To args.Length - 1
                    Dim pos = args(i).IndexOf("=")
                    If pos > 0 Then
                        ' Substring(1) drops the leading switch character and the key is
                        ' uppercased, so "-libname=Prod.Cls" gives LIBNAME to Prod.Cls. An
                        ' argument without "=" is stored with an empty value, and a repeated key
                        ' throws into the catch below.
                        argHash.Add(args(i).Substring(1, pos - 1).ToUpper, args(i).Substring(pos + 1))
                    Else
                        argHash.Add(args(i).Substring(1).ToUpper, "")
                    End If
                Next
                System.Threading.Thread.CurrentThread.Name = "GUI"
                ' A missing LIBNAME key throws KeyNotFoundException, so automatic initialization
                ' is skipped and the error is listed.
                txtLibName.Text = argHash.Item("LIBNAME")
                ' Caliper new behavior is to DetectNew and initialize the found product
                Dim param As New InitParam(txtLibName.Text, txtPID.Text, txtTestAddr1.Text, txtTestAddr2.Text, cmbEEP.SelectedIndex, txtEEPAddr.Text, chkAddr16.IsChecked.Value)
                ' Same background start as the Init button, using the name taken from the command
                ' line.
                wkThread = New Thread(AddressOf InitLib)
                wkThread.Name = "background"
                wkThread.Start(param)
            End If
        Catch ex As Exception
            lstStatus.Items.Add("Failed to initialize module")
            lstStatus.Items.Add(ex.Message)
        End Try
    End Sub

    Private Sub Update_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Update.Click
        InstallUpdateSyncWithInfo()
    End Sub

    Private Sub InstallUpdateSyncWithInfo()

        'NOTE: To use the .NET compiler in Visual Studio to successfully compile this code, add a reference to  
        '  System.Deployment in your project. Go to References > Add Reference, and 
        '  select System.Deployment in the .NET tab.
        Dim info As System.Deployment.Application.UpdateCheckInfo = Nothing

        ' Only ClickOnce network deployments are checked; otherwise the button does nothing.
        If (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed) Then
            Dim ad As System.Deployment.Application.ApplicationDeployment = System.Deployment.Application.ApplicationDeployment.CurrentDeployment

            Try
                info = ad.CheckForDetailedUpdate()

            Catch dde As System.Deployment.Application.DeploymentDownloadException
                ' This occurs if we cannot connect to the server
                MessageBox.Show("The new version of the application cannot be downloaded at this time. " & vbLf _
                                + vbLf + "Please check your network connection, or try again later. Error: " & dde.Message)
                Return

            Catch ioe As InvalidOperationException
                ' This occurs when a new update is available from the server, but
                ' may not be restarted before being updated. This is almost always
                ' a code error that causes this condition (updating twice without restart)
                MessageBox.Show("This application cannot be updated. It is likely not a ClickOnce application. Error: " & ioe.Message)
                Return

            End Try

            ' info is set here, because both failing catches return first.
            If info.UpdateAvailable Then
                Dim doUpdate As Boolean = True

                If Not info.IsUpdateRequired Then
                    ' The WPF result is compared with the Forms OK value below; both enums give OK
                    ' the value 1.
                    Dim dr As System.Windows.Forms.DialogResult = MessageBox.Show("An update is available. Would you like to update the application now?", "Update Available",
                            MessageBoxButton.OKCancel)

                    If Not (System.Windows.Forms.DialogResult.OK = dr) Then
                        doUpdate = False
                    End If
                Else
                    ' This is a required update. Inform the user accordingly.
                    MessageBox.Show("This application has detected a mandatory update from your current " & _
                                    "version to version " & info.MinimumRequiredVersion.ToString() & _
                                    ". The application will now install the update and restart.",
                                    "Update Available", MessageBoxButton.OK,
                                    MessageBoxImage.Information)

                End If

                If doUpdate Then
                    Try
                        ' Downloads and applies the update, then starts a new instance and shuts
                        ' down this one.
                        ad.Update()
                        MessageBox.Show("The application has been upgraded, and will now restart.")
                        System.Windows.Forms.Application.Restart()
                        System.Windows.Application.Current.Shutdown()

                    Catch dde As System.Deployment.Application.DeploymentDownloadException
                        MessageBox.Show("Cannot install the latest version of the application. " &
                        vbLf & vbLf & "Please check your network connection, or try again later.")
                        Return

                    End Try

                End If
            Else
                MessageBox.Show("Application is up to date")

            End If
        End If
    End Sub

    Private Sub cmbConfig_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cmbConfig.SelectionChanged
        ' handles gets called during load
        If frmLoaded Then
            ' Fills the hardware fields with hex presets; cases 0 and 2 use identical values, and
            ' any other index leaves the fields as they are.
            Select Case DirectCast(sender, ComboBox).SelectedIndex
                Case 0 'blower
                    txtPID.Text = "1011"
                    txtTestAddr1.Text = "F002"
                    txtTestAddr2.Text = "F003"
                    cmbEEP.SelectedIndex = 1
                    txtEEPAddr.Text = "8000"
                    chkAddr16.IsChecked = False
                Case 1 'humidifer
                    txtPID.Text = "100D"
                    txtTestAddr1.Text = "F002"
                    txtTestAddr2.Text = "F003"
                    cmbEEP.SelectedIndex = 0
                    txtEEPAddr.Text = "F103"
                    chkAddr16.IsChecked = False
                Case 2 'autreb
                    txtPID.Text = "1011"
                    txtTestAddr1.Text = "F002"
                    txtTestAddr2.Text = "F003"
                    cmbEEP.SelectedIndex = 1
                    txtEEPAddr.Text = "8000"
                    chkAddr16.IsChecked = False
                Case 3 'FSW, SBMX
                    txtPID.Text = "100D"
                    txtTestAddr1.Text = "F102"
                    txtTestAddr2.Text = "F103"
                    cmbEEP.SelectedIndex = 0
                    txtEEPAddr.Text = "8002"
                    chkAddr16.IsChecked = True
                Case Else
            End Select
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Set before choosing the preset, so the SelectionChanged handler applies case 2's values;
        ' if index 2 were already selected, no change event would fire.
        frmLoaded = True
        ' set default hardware
        cmbConfig.SelectedIndex = 2
    End Sub

End Class
