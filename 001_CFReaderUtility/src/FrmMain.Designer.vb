Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents SerialConnection2 As Charon.Communications.SerialConnection
    Friend WithEvents btnStopRead As System.Windows.Forms.Button
    Friend WithEvents btnGetVersion As System.Windows.Forms.Button
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents btnInquire As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuClear = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.SerialConnection2 = New Charon.Communications.SerialConnection()
        Me.btnStopRead = New System.Windows.Forms.Button()
        Me.btnGetVersion = New System.Windows.Forms.Button()
        Me.btnInquire = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuFile)
        Me.MainMenu1.MenuItems.Add(Me.mnuHelp)
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.Add(Me.mnuClear)
        Me.mnuFile.MenuItems.Add(Me.mnuExit)
        Me.mnuFile.Text = "File"
        '
        'mnuClear
        '
        Me.mnuClear.Text = "Clear"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.Add(Me.mnuAbout)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About CFReaderUtility"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(16, 8)
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.Text = "Com Port :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboComPort
        '
        Me.cboComPort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular)
        Me.cboComPort.Items.Add("COM1")
        Me.cboComPort.Items.Add("COM2")
        Me.cboComPort.Items.Add("COM3")
        Me.cboComPort.Items.Add("COM4")
        Me.cboComPort.Items.Add("COM5")
        Me.cboComPort.Items.Add("COM6")
        Me.cboComPort.Items.Add("COM7")
        Me.cboComPort.Items.Add("COM8")
        Me.cboComPort.Location = New System.Drawing.Point(88, 5)
        Me.cboComPort.Size = New System.Drawing.Size(88, 24)
        '
        'btnRead
        '
        Me.btnRead.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnRead.Location = New System.Drawing.Point(8, 208)
        Me.btnRead.Size = New System.Drawing.Size(112, 24)
        Me.btnRead.Text = "Continuous Read"
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnDisconnect.Location = New System.Drawing.Point(120, 33)
        Me.btnDisconnect.Size = New System.Drawing.Size(104, 24)
        Me.btnDisconnect.Text = "Disconnect"
        '
        'btnConnect
        '
        Me.btnConnect.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnConnect.Location = New System.Drawing.Point(8, 33)
        Me.btnConnect.Size = New System.Drawing.Size(104, 24)
        Me.btnConnect.Text = "Connect"
        '
        'SerialConnection2
        '
        Me.SerialConnection2.BaudRate = 19200
        Me.SerialConnection2.DataBits = 8
        Me.SerialConnection2.DiscardNulls = False
        Me.SerialConnection2.Dtr = True
        Me.SerialConnection2.FlowControl = Charon.Communications.FlowControl.None
        Me.SerialConnection2.FlowControlHighSignalPercent = CType(75, Short)
        Me.SerialConnection2.FlowControlLowSignalPercent = CType(25, Short)
        Me.SerialConnection2.FlowControlTransmitIgnoresXoff = False
        Me.SerialConnection2.IgnoreIncomingDataOnDisabledDsr = False
        Me.SerialConnection2.LicenseKey = "YOUR-LICENSE-KEY"
        Me.SerialConnection2.OutgoingBreak = False
        Me.SerialConnection2.Parity = Charon.Communications.Parity.None
        Me.SerialConnection2.ParityErrorChecking = True
        Me.SerialConnection2.ParityErrorReplacement = True
        Me.SerialConnection2.ParityErrorReplacementChar = CType(63, Byte)
        Me.SerialConnection2.PortName = "COM1"
        Me.SerialConnection2.ReadBufferSize = 1024
        Me.SerialConnection2.ReadTimeout = 0
        Me.SerialConnection2.Rts = False
        Me.SerialConnection2.StopBits = Charon.Communications.StopBits.[One]
        Me.SerialConnection2.WriteBufferSize = 1024
        Me.SerialConnection2.WriteTimeout = 0
        Me.SerialConnection2.XoffChar = CType(19, Byte)
        Me.SerialConnection2.XonChar = CType(17, Byte)
        '
        'btnStopRead
        '
        Me.btnStopRead.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnStopRead.Location = New System.Drawing.Point(128, 208)
        Me.btnStopRead.Size = New System.Drawing.Size(104, 24)
        Me.btnStopRead.Text = "Stop Read"
        '
        'btnGetVersion
        '
        Me.btnGetVersion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnGetVersion.Location = New System.Drawing.Point(128, 240)
        Me.btnGetVersion.Size = New System.Drawing.Size(104, 24)
        Me.btnGetVersion.Text = "Get Version"
        '
        'btnInquire
        '
        Me.btnInquire.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.btnInquire.Location = New System.Drawing.Point(8, 240)
        Me.btnInquire.Size = New System.Drawing.Size(112, 24)
        Me.btnInquire.Text = "Inquire Reader"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox1.Location = New System.Drawing.Point(8, 64)
        Me.ListBox1.Size = New System.Drawing.Size(224, 128)
        '
        'FrmMain
        '
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(240, 292)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnInquire)
        Me.Controls.Add(Me.btnGetVersion)
        Me.Controls.Add(Me.btnStopRead)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cboComPort)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CFReader Utility"

    End Sub

End Class
