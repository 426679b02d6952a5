' Stand-in for the reader that CFReaderUtility drives: a console program that takes the reader's
' commands on stdin and answers on stdout, each reply one frame, Chr(2) + text + CR LF. socat
' makes it a serial port: socat PTY,link=COM4,raw,echo=0 EXEC:"mono CFReaderDevice.exe ARGS".
' Its arguments give what it holds:
'   V=version  its version, the answer to "V"
'   xx=value   the value of register xx, the answer to "RPxx"; other registers get no answer
'   other      a tag in its field, reported after "C", one frame a tag over and over, until "S"
'              or "DN"
' Each command it takes is traced on stderr.
Module Device

    Private ReadOnly Registers As New Dictionary(Of String, String)
    Private ReadOnly Tags As New List(Of String)
    Private Version As String = ""
    Private Reporting As Boolean
    Private Output As Stream

    Sub Main(ByVal args As String())
        For Each arg As String In args
            Dim pair As String() = arg.Split("="c)
            If pair.Length = 1 Then
                Tags.Add(arg)
            ElseIf pair(0) = "V" Then
                Version = pair(1)
            Else
                Registers(pair(0).ToUpper()) = pair(1)
            End If
        Next
        Output = Console.OpenStandardOutput()
        Dim Input As Stream = Console.OpenStandardInput()
        Dim Reporter As New Thread(AddressOf ReportTags) With {.IsBackground = True}
        Reporter.Start()

        Dim command As String = ""
        Do
            Dim b As Integer = Input.ReadByte()
            If b < 0 Then Exit Do
            command &= ChrW(b)
            If command = "V" Then
                Send(Version)
            ElseIf command = "C" Then
                Reporting = True
            ElseIf command = "S" OrElse command = "DN" Then
                Reporting = False
            ElseIf command.Length = 4 AndAlso command.StartsWith("RP") Then
                If Registers.ContainsKey(command.Substring(2)) Then Send(Registers(command.Substring(2)))
            ElseIf command = "D" OrElse command = "R" OrElse command.StartsWith("RP") Then
                Continue Do ' not complete yet
            End If
            Console.Error.WriteLine(command)
            command = ""
        Loop
    End Sub

    Private Sub ReportTags()
        Dim index As Integer = 0
        Do
            Thread.Sleep(300)
            If Reporting AndAlso Tags.Count > 0 Then
                Send(Tags(index Mod Tags.Count))
                index += 1
            End If
        Loop
    End Sub

    Private Sub Send(ByVal text As String)
        Dim frame As Byte() = Encoding.ASCII.GetBytes(Chr(2) & text & vbCrLf)
        SyncLock Output
            Output.Write(frame, 0, frame.Length)
            Output.Flush()
        End SyncLock
    End Sub

End Module
