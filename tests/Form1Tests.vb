Imports System.Text.RegularExpressions

' Works the real Form1, shown under Xvfb, against the meter stand-in on /dev/ttyUSB0 that the
' README's test command starts for the meter number 1234.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The reading tests fill this port by default, and the Load test checks that it appears among
    ''' the system's serial port names.
    ''' </summary>
    Const MeterPort As String = "/dev/ttyUSB0"
    Private form As Form1
    ''' <summary>
    ''' This timer is a Windows Forms timer. A message box runs its own modal loop, so Tick keeps
    ''' firing while the box is open, and PerformClick can return instead of waiting for a person to
    ''' close it.
    ''' </summary>
    Private closer As Timer
    ''' <summary>
    ''' Holds the box texts in the order the boxes were closed. The tests compare the whole list, so
    ''' an empty list means no box appeared.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)

    ' Shows the form, and closes every message box it opens, keeping the boxes' texts.
    Private Sub Start()
        form = New Form1()
        form.Show()
        closer = New Timer() With {.Interval = 100}
        AddHandler closer.Tick, AddressOf CloseMessageBoxes
        closer.Start()
        ' Handles the messages queued by showing the form before any test reads or sets its
        ' controls.
        Application.DoEvents()
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' Any open form other than the test's own form is taken to be a message box.
        For Each open As Form In Application.OpenForms
            If open IsNot form Then
                ' Reads the box text from the non-public instance field "msgbox_text" by
                ' reflection. If the form's type has no such field, GetField returns Nothing and
                ' this line throws.
                messages.Add(CStr(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open)))
                open.Close()
                ' Closing a form changes Application.OpenForms while it is being enumerated, so
                ' only one box is handled per tick, and a second box waits for the next tick.
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer first stops its ticks from reaching a form that is already closed.
        closer.Dispose()
        form.Close()
        form.Dispose()
    End Sub

    Private Sub Fill(ByVal number As String, Optional ByVal port As String = MeterPort)
        form.TBoxNContador.Text = number
        form.CboxPSerie.SelectedItem = port
        ' Baud is set last, so all three inputs are set when Fill returns and the send button can
        ' be enabled.
        form.CBoxBaud.SelectedItem = "9600"
    End Sub

    Private Function InputsEnabled() As Boolean
        Return form.CBoxBaud.Enabled AndAlso form.CboxPSerie.Enabled AndAlso form.TBoxNContador.Enabled AndAlso form.BtEnviarDados.Enabled
    End Function

    Private Function InputsLocked() As Boolean
        ' Holds only when all four controls are disabled, and InputsEnabled only when all four are
        ' enabled, so a partly unlocked form fails both checks.
        Return Not (form.CBoxBaud.Enabled OrElse form.CboxPSerie.Enabled OrElse form.TBoxNContador.Enabled OrElse form.BtEnviarDados.Enabled)
    End Function

    ' Pumps messages, so that the timers tick, until the condition holds or the seconds run out.
    Private Function PumpUntil(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < deadline
            Application.DoEvents()
            ' The 20 ms sleep keeps the loop from spinning at full speed between message pumps.
            Threading.Thread.Sleep(20)
        End While
        ' Checks the condition once more, so the result is false when the deadline passed with the
        ' condition still unmet.
        Return condition()
    End Function

    Private Function Register(ByVal readout As String) As Integer
        ' Takes the digits after "1.8.0(", so "1.8.0(000003*kWh)" gives 3. With no match the group
        ' value is empty and CInt throws.
        Return CInt(Regex.Match(readout, "1\.8\.0\((\d+)").Groups(1).Value)
    End Function

    <Fact>
    Public Sub Load_ListsThePortsSortedAndLeavesTimer1Stopped()
        Start()
        Dim ports() As String = IO.Ports.SerialPort.GetPortNames()
        Array.Sort(ports)
        Assert.Contains(MeterPort, ports)
        ' The combo box items must equal the sorted port names in both content and order.
        Assert.Equal(ports, form.CboxPSerie.Items.Cast(Of String)())
        Assert.False(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub GetReadout_IsEnabledOnlyWithBaudPortAndNumericNumber()
        Start()
        form.TBoxNContador.Text = "1234"
        form.CboxPSerie.SelectedItem = MeterPort
        Assert.False(form.BtEnviarDados.Enabled)
        form.CBoxBaud.SelectedItem = "9600"
        ' The button turns on only once the number, the port and the baud are all set. The steps
        ' after this clear each input in turn, or make the number non-numeric.
        Assert.True(form.BtEnviarDados.Enabled)
        form.CboxPSerie.SelectedIndex = -1
        Assert.False(form.BtEnviarDados.Enabled)
        form.CboxPSerie.SelectedItem = MeterPort
        form.TBoxNContador.Text = ""
        Assert.False(form.BtEnviarDados.Enabled)
        form.TBoxNContador.Text = "12a4"
        Assert.False(form.BtEnviarDados.Enabled)
    End Sub

    <Fact>
    Public Sub GetReadout_ShowsTheReadoutAndLogsBothFrames()
        Start()
        Fill("1234")
        form.BtEnviarDados.PerformClick()
        ' The asserts right after the click rely on the whole exchange finishing before
        ' PerformClick returns.
        Assert.Empty(messages)
        Assert.Contains("0.0.0(00001234)", form.TBoxResultado.Text)
        ' The sign-on frame with the number padded to 8 digits, then the acknowledgement with
        ' the character "5" that the stand-in offers.
        Dim log() As String = form.RichTextBox1.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(2, log.Length)
        Assert.EndsWith(" -  0x2F 0x3F 0x30 0x30 0x30 0x30 0x31 0x32 0x33 0x34 0x21 0x0D 0x0A", log(0))
        Assert.EndsWith(" -  0x06 0x30 0x35 0x30 0x0D 0x0A", log(1))
        Assert.Equal("Close Communication", form.LbOpEmCurso.Text)
        Assert.Equal(form.EstadoComunicacoes.Maximum, form.EstadoComunicacoes.Value)
        Assert.False(form.SerialPort2.IsOpen)
        Assert.True(InputsEnabled())
        Assert.False(form.Timer1.Enabled)
        ' Signed on at another rate, the port moves to the rate that the acknowledgement picks.
        form.CBoxBaud.SelectedItem = "19200"
        form.BtEnviarDados.PerformClick()
        Assert.Contains("0.0.0(00001234)", form.TBoxResultado.Text)
        Assert.Equal(9600, form.SerialPort2.BaudRate)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub AutomaticReadings_RepeatThroughTimer1UntilUnchecked()
        Start()
        Fill("1234")
        form.CheckBox1.Checked = True
        form.BtEnviarDados.PerformClick()
        Dim first As String = form.TBoxResultado.Text
        Assert.Contains("0.0.0(00001234)", first)
        Assert.True(InputsLocked())
        Assert.True(form.Timer1.Enabled)
        Assert.True(PumpUntil(Function() form.TBoxResultado.Text <> first, 10))
        ' The meter raises its 1.8.0 value on each data request, so a larger value shows that a
        ' new exchange took place.
        Assert.True(Register(form.TBoxResultado.Text) > Register(first))
        Assert.True(InputsLocked())
        form.CheckBox1.Checked = False
        ' The inputs are not required back at once after unchecking. The test waits up to 10
        ' seconds for them.
        Assert.True(PumpUntil(AddressOf InputsEnabled, 10))
        Assert.False(form.Timer1.Enabled)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub NumberTheMeterDoesNotAnswer_ShowsCommunicationError()
        Start()
        ' A number longer than 8 digits goes out whole, still ending in "!" CR LF.
        Fill("9876543210")
        form.BtEnviarDados.PerformClick()
        ' The meter answers only the sign-on line that carries its own number, so this number gets
        ' no reply and exactly one error box is shown.
        Assert.Equal({"Communication Error"}, messages)
        Assert.True(InputsEnabled())
        ' The log ends with the sign-on frame, because nothing more is sent after the missing
        ' reply.
        Assert.EndsWith(" -  0x2F 0x3F 0x39 0x38 0x37 0x36 0x35 0x34 0x33 0x32 0x31 0x30 0x21 0x0D 0x0A" & vbCrLf, form.RichTextBox1.Text)
    End Sub

    <Fact>
    Public Sub FailedExchange_ShowsTheExceptionMessage()
        ' A port that vanishes after the list was filled.
        Const vanished As String = "/dev/ttyUSB-vanished"
        ' The file exists while the form loads and is deleted before the click, so opening the
        ' port fails.
        IO.File.WriteAllText(vanished, "")
        Start()
        IO.File.Delete(vanished)
        Dim openError As String = Nothing
        Try
            ' The expected message comes from opening the same path directly, so the test needs no
            ' fixed platform text.
            Using port As New IO.Ports.SerialPort(vanished)
                port.Open()
            End Using
        Catch ex As Exception
            openError = ex.Message
        End Try
        Fill("1234", vanished)
        form.BtEnviarDados.PerformClick()
        Assert.True(InputsEnabled())
        Assert.Equal({openError}, messages)
    End Sub
End Class
