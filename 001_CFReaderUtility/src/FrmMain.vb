''' <summary>
''' Runs a serial-port utility for a card reader through a Charon.Communications connection. Connect
''' opens the chosen port at 9600 baud, 8 data bits, no parity, one stop bit, and the other buttons
''' stay disabled until it succeeds. Incoming data is routed by the shared bAcc flag. When Read or
''' Version sets the flag, text collects in cTemp until a carriage return arrives and is then
''' listed. When SendCommand clears it, the reply goes to cRecString for SendCommand's wait loop,
''' which Inquire uses once per register. Disconnect and closing both send "DN" before closing the
''' port.
''' </summary>
Public Class FrmMain

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Main Method "

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New FrmMain)
    End Sub

#End Region

#Region " Form_Actions "

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the fourth entry of the port list, which fails if the list has fewer than four
        ' items.
        cboComPort.SelectedIndex = 3
        btnConnect.Enabled = True
        btnDisconnect.Enabled = False
        btnRead.Enabled = False
        btnStopRead.Enabled = False
        btnGetVersion.Enabled = False
        btnInquire.Enabled = False
        btnConnect.Focus()
    End Sub

    Private Sub FrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try

            ' All errors here are swallowed, so a dead port never stops the form from closing.
            If SerialConnection2.IsOpen Then
                SerialConnection2.Write("DN")
                SerialConnection2.Close()
            End If
        Catch
        End Try
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            SerialConnection2.PortName = cboComPort.Text
            SerialConnection2.BaudRate = 9600
            SerialConnection2.DataBits = 8
            SerialConnection2.Parity = Charon.Communications.Parity.None
            SerialConnection2.StopBits = Charon.Communications.StopBits.One
            SerialConnection2.FlowControl = Charon.Communications.FlowControl.None
            ' Button states change only after Open succeeds; if it throws, the controls keep their
            ' disconnected state and the message shows the error.
            SerialConnection2.Open()
            btnConnect.Enabled = False
            btnDisconnect.Enabled = True
            btnRead.Enabled = True
            cboComPort.Enabled = False
            btnStopRead.Enabled = True
            btnGetVersion.Enabled = True
            btnInquire.Enabled = True
            Me.Focus()
        Catch ex As Exception
            MsgBox("Could not connect to serial port '" + SerialConnection2.PortName + "': please check port name and availability.  The error message received was: " + ex.Message)
        End Try
    End Sub

    Private Sub btnDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisconnect.Click
        ' If Close itself throws, this outer handler swallows the error and the buttons keep their
        ' connected state.
        Try
            ' The port closes even when "DN" cannot be sent, for example when the reader is gone.
            Try
                SerialConnection2.Write("DN")
            Catch
            End Try
            SerialConnection2.Close()
            btnDisconnect.Enabled = False
            btnRead.Enabled = False
            btnConnect.Enabled = True
            cboComPort.Enabled = True
            btnStopRead.Enabled = False
            btnGetVersion.Enabled = False
            btnInquire.Enabled = False
        Catch
        End Try
    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        If SerialConnection2.IsOpen Then
            ' Turns on line accumulation and drops any partial line left from an earlier command,
            ' so the reader's output is listed line by line.
            bAcc = True
            cTemp = ""
            SerialConnection2.Flush()
            SerialConnection2.Write("C")
        End If
    End Sub

    Private Sub txtReceive_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Sends each typed key to the reader; marking it handled keeps the key out of the text
        ' box.
        If SerialConnection2.IsOpen Then SerialConnection2.Write(e.KeyChar)
        e.Handled = True
    End Sub

    Private Sub SerialConnection2_DataAvailable(ByVal sender As Object, ByVal e As System.EventArgs) Handles SerialConnection2.DataAvailable
        ' bAcc decides where data goes: true builds display lines in cTemp, and false hands the
        ' raw chunk to SendCommand through cRecString.
        If bAcc = True Then
            cTemp += SerialConnection2.ReadToEnd()
            ' Chunks are joined until one contains a carriage return. For example, "12" then "34"
            ' plus CR gives cTemp "1234" plus CR, and "1234" is listed.
            If InStr(cTemp, vbCr) > 0 Then
                cTemp = Clean(cTemp)
                ListBox1.Items.Add(cTemp)
                cTemp = ""
            End If
        Else
            cRecString = SerialConnection2.ReadToEnd()
        End If
    End Sub

    Private Sub btnStopRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopRead.Click
        ' Leaves bAcc unchanged, so any lines still arriving are listed.
        If SerialConnection2.IsOpen Then SerialConnection2.Write("S")
    End Sub

    Private Sub btnGetVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVersion.Click
        If SerialConnection2.IsOpen Then
            ' Uses the same accumulation path as Read, so the version reply is listed once its
            ' carriage return arrives.
            bAcc = True
            cTemp = ""
            SerialConnection2.Flush()
            SerialConnection2.Write("V")
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbt As New FrmAbout
        frmAbt.Show()
    End Sub

    Private Sub btnInquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInquire.Click
        ' Reads the registers one at a time, each waiting up to two seconds. The first failure
        ' lists "Timeout !" and stops, and nothing is listed for a group that is not complete.
        ' Afterwards bAcc stays false, so later data fills cRecString instead of the list until
        ' Read or Version is pressed.
        Dim cOut As String

        If Not SendCommand("RP00") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        cOut = cRecString

        If Not SendCommand("RP01") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        ' Device ID joins RP00 to RP04 with dashes, so replies "A", "B", "C", "D" and "E" give
        ' "A-B-C-D-E".
        cOut = cOut & "-" & cRecString

        If Not SendCommand("RP02") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        cOut = cOut & "-" & cRecString

        If Not SendCommand("RP03") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        cOut = cOut & "-" & cRecString

        If Not SendCommand("RP04") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        cOut = cOut & "-" & cRecString

        ListBox1.Items.Add("Device ID  : " & cOut)

        If Not SendCommand("RP0A") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        ListBox1.Items.Add("Station ID : " & cRecString)

        If Not SendCommand("RP0B") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        ListBox1.Items.Add("Protocol   : " & cRecString)

        If Not SendCommand("RP0D") Then
            ListBox1.Items.Add("Timeout !")
            Exit Sub
        End If

        ListBox1.Items.Add("Binary WD Timer : " & cRecString)


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Only raises the flag that ends SendCommand's wait; SendCommand disables the timer
        ' itself.
        bTimeElapsed = True
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        ListBox1.Items.Clear()
    End Sub
#End Region

End Class
