''' <summary>
''' Holds the state shared with FrmMain's handlers and the synchronous request-reply helper. Main
''' shows the About box, then stores the main form in FormMDI and shows it; SendCommand needs
''' FormMDI set.
''' </summary>
Module Module1
    Public bAcc As Integer
    Public cTemp As String
    Public bTimeElapsed As Integer
    Public cRecString As String
    Public FormMDI As FrmMain

    Function SendCommand(ByVal sCommand As String) As Integer
        bAcc = False
        FormMDI.Timer1.Interval = 2000
        bTimeElapsed = False
        FormMDI.SerialConnection2.Flush()
        FormMDI.SerialConnection2.Write(sCommand)
        FormMDI.Timer1.Enabled = True
        cRecString = ""

        ' DoEvents lets the Tick and DataAvailable handlers run. The loop ends at the first
        ' non-empty chunk or the tick, so only that first chunk is kept.
        Do While bTimeElapsed = False And cRecString = ""
            System.Windows.Forms.Application.DoEvents()
        Loop
        FormMDI.Timer1.Enabled = False

        If bTimeElapsed = True Then
            SendCommand = False
        ElseIf cRecString.Length = 0 Then
            SendCommand = False
        Else
            cRecString = Clean(cRecString)
            SendCommand = True
        End If

    End Function

    Function Clean(ByVal cToClean As String) As String
        ' Each Trim strips one character from both ends, so order matters: "ab" followed by CR LF
        ' becomes "ab", but LF then CR leaves the LF.
        Clean = cToClean.Trim(Chr(1)).Trim(Chr(2)).Trim(Chr(3)).Trim(Chr(4)).Trim(Chr(5)).Trim(Chr(6)).Trim(Chr(7)).Trim(Chr(8))
        Clean = Clean.Trim(Chr(9)).Trim(Chr(10)).Trim(Chr(11)).Trim(Chr(12)).Trim(Chr(13))
    End Function


    Sub Main()

        Dim aAbout As New FrmAbout
        aAbout.ShowDialog()

        FormMDI = New CFReaderUtility.FrmMain

        FormMDI.ShowDialog()

    End Sub

End Module
