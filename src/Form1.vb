' Reads a meter over a serial port in two phases from a single form. First it sends an
' identification request built from the typed counter number; then it sends an acknowledgement
' that selects the reply speed and collects the data readout. The button click, or each Timer1
' tick while CheckBox1 is ticked, calls lerReadout, which runs abrirComunicacoACE7000RealTime and
' then closes SerialPort2. Both phases share the form-level ValidData flag, which is cleared
' before each phase and set when a reply is accepted. All work runs on the UI thread, and
' Application.DoEvents and Refresh keep the window painted through the sleeps and polling.
Option Explicit On
Option Infer Off
Imports System.IO.Ports
Imports System.Threading

Public Class Form1


    ''' <summary>
    ''' Set to 1 when a reply is accepted. It is reset before each phase so that success in the
    ''' first phase does not end the second loop at once.
    ''' </summary>
    Dim ValidData As Byte = 0
    ''' <summary>
    ''' Attempts per phase. At 1, each loop makes a single pass, so the 15 s and 10 s waits between
    ''' attempts only run if this value is raised.
    ''' </summary>
    Dim maxTentativas As Byte = 1
    Dim posEscolha As Int16 = -1

    ''' <summary>
    ''' Resets the progress bar, runs the read, then fills the bar. The port is closed whatever the
    ''' result, because the read function returns on errors without closing it.
    ''' </summary>
    Private Sub lerReadout()
        EstadoComunicacoes.Value = 0
        abrirComunicacoACE7000RealTime()
        EstadoComunicacoes.Value = EstadoComunicacoes.Maximum
        LbOpEmCurso.Text = "Close Communication"
        If SerialPort2.IsOpen Then SerialPort2.Close()
    End Sub


    ''' <summary>
    ''' Locks the inputs while the read runs. With CheckBox1 ticked they stay locked and Timer1
    ''' repeats the read; otherwise they are unlocked at once.
    ''' </summary>
    Private Sub BtEnviarDados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEnviarDados.Click
        TBoxResultado.Text = ""
        CBoxBaud.Enabled = False
        CboxPSerie.Enabled = False
        TBoxNContador.Enabled = False
        BtEnviarDados.Enabled = False
        lerReadout()
        If (CheckBox1.Checked) Then
            Timer1.Enabled = True
        Else
            CBoxBaud.Enabled = True
            CboxPSerie.Enabled = True
            TBoxNContador.Enabled = True
            BtEnviarDados.Enabled = True
        End If
    End Sub

    Private Sub mostraErro(ByVal dado As String)
        MsgBox(dado)
    End Sub

    ''' <summary>
    ''' Returns True only when both phases get a reply. On a timeout or any exception it shows a
    ''' message and returns False, and lerReadout ignores that value.
    ''' </summary>
    Private Function abrirComunicacoACE7000RealTime() As Boolean

        Dim dados() As Byte
        Dim readout As String
        Dim startTime As Date
        Dim tentativa As Byte

        Try
            'se estiver aberta fecha
            If SerialPort2.IsOpen = True Then SerialPort2.Close()
            ' CInt throws if the baud text is not a number, and the Catch at the end reports it.
            SerialPort2.BaudRate = CInt(CBoxBaud.Text)
            SerialPort2.PortName = CboxPSerie.Text

            readout = ""
            ' Each reply wait lasts fatorTempo * 5 seconds, which is 10 s with the value 2.
            Dim fatorTempo As Byte = 2


            Dim serialNumber As String
            ReDim dados(1)
            serialNumber = TBoxNContador.Text
            ' The frame is "/?" + the digits + "!" + CR LF, sized to the number. A number shorter than
            ' 8 digits is padded, for example "1234" becomes "00001234" in bytes 2 to 9, with "!" in byte 10.
            serialNumber = serialNumber.PadLeft(8, "0")
            ' 2 bytes inicial + digitos serial + ! + CR LF
            ReDim dados(serialNumber.Length + 4)
            dados(0) = &H2FS '  /
            dados(1) = &H3FS '  ?
            ' copiar o serial + FIM
            For i As Byte = 0 To serialNumber.Length - 1
                ' Asc copies each character as is, so the frame grows with the number of
                ' characters typed beyond eight.
                dados(i + 2) = Asc(serialNumber.Substring(i, 1))
            Next
            dados(2 + serialNumber.Length) = &H21S '  !
            dados(3 + serialNumber.Length) = &HDS ' CR
            dados(4 + serialNumber.Length) = &HAS ' LF

            'limpar data flag
            tentativa = 0
            ValidData = 0
            ' Repaints the form before the blocking sleeps below, so the label and progress
            ' changes show.
            Me.Refresh()
            Application.DoEvents()
            While (tentativa < maxTentativas And ValidData = 0)
                Application.DoEvents()
                ' start de serialport ---------------------------------------
                If tentativa > 0 Then Threading.Thread.Sleep(15000)
                If Not SerialPort2.IsOpen Then SerialPort2.Open()
                LbOpEmCurso.Text = "Start Communication"
                If tentativa = 0 Then EstadoComunicacoes.Value += 1
                Me.Refresh()
                ' Stale bytes from an earlier exchange are dropped so they cannot be taken for
                ' this reply.
                SerialPort2.DiscardInBuffer()
                SerialPort2.DiscardOutBuffer()
                logComunicacao(dados)
                SerialPort2.Write(dados, 0, dados.Length)
                Application.DoEvents()

                ' Ler ID e tab de Baud Rate e parar----------------------------
                Threading.Thread.Sleep(100)
                startTime = Now
                readout = "No Reply"
                ' Polls every 100 ms until a reply is accepted or 10 s pass. Each poll overwrites
                ' readout, so a rejected reply is thrown away rather than joined to the next one.
                While (ValidData = 0 AndAlso startTime.AddSeconds(fatorTempo * 5) > Now)
                    Application.DoEvents()
                    ' Under Mono, ReadExisting waits for a byte when none is buffered, so read only what is there.
                    readout = If(SerialPort2.BytesToRead > 0, SerialPort2.ReadExisting, "") 'desprezo caracteres errados
                    If readout <> "" Then
                        Threading.Thread.Sleep(100)
                        ' Keeps appending while bytes keep arriving within 100 ms gaps, so a reply
                        ' split across reads is gathered whole before it is checked.
                        While SerialPort2.BytesToRead > 0
                            readout &= SerialPort2.ReadExisting
                            Threading.Thread.Sleep(100)
                        End While
                        ' A reply counts only when both marker strings are present; otherwise
                        ' polling continues until the timeout.
                        If readout.Contains("/ACE") AndAlso readout.Contains("SL7000") Then ValidData = 1
                    End If
                    Threading.Thread.Sleep(100)
                End While
                Application.DoEvents()
                Me.Refresh()
                tentativa += 1
            End While

            ' verifica se recebeu data se nao mostra erro e sai
            If ValidData = 0 Then
                mostraErro("Communication Error")
                Return False
            End If

            ' Change baud rate according to readout---------------------------------
            ReDim dados(5)
            dados(0) = &H6S '  ACK
            dados(1) = &H30S '  0
            ' The character right after "/ACE", wherever the reply holds it, is echoed back in the
            ' acknowledgement to pick the data rate.
            dados(2) = Asc(readout.Substring(readout.IndexOf("/ACE") + 4, 1))
            dados(3) = &H30S '  0
            dados(4) = &HDS ' CR
            dados(5) = &HAS ' LF
            ' Starting one below the limit gives this phase exactly one pass, whatever
            ' maxTentativas is.
            tentativa = maxTentativas - 1

            ValidData = 0
            Threading.Thread.Sleep(20) 'wait 20 ms
            While (tentativa < maxTentativas And ValidData = 0)

                ' start de serialport ---------------------------------------
                If tentativa > 0 Then Threading.Thread.Sleep(10000)
                If Not SerialPort2.IsOpen Then SerialPort2.Open()
                LbOpEmCurso.Text = "Reading Data"
                Me.Refresh()

                If tentativa = 0 Then EstadoComunicacoes.Value += 1
                SerialPort2.DiscardInBuffer()
                SerialPort2.DiscardOutBuffer()
                logComunicacao(dados)
                SerialPort2.Write(dados, 0, dados.Length)
                Application.DoEvents()

                ' valida transmissao e receção de dados
                Threading.Thread.Sleep(100)
                ' The meter answers at the rate picked in the acknowledgement: "0" is 300 baud and
                ' each next character doubles it.
                SerialPort2.BaudRate = 300 * 2 ^ (dados(2) - &H30)
                startTime = Now
                readout = "No Reply"
                ' Unlike the first phase, any non-empty data here is accepted as the readout, with
                ' no content check.
                While (ValidData = 0 And startTime.AddSeconds(fatorTempo * 5) > Now)
                    Application.DoEvents()
                    Application.DoEvents()
                    readout = If(SerialPort2.BytesToRead > 0, SerialPort2.ReadExisting, "") 'desprezo caracteres errados
                    If readout <> "" Then
                        Threading.Thread.Sleep(100)
                        While SerialPort2.BytesToRead > 0
                            readout &= SerialPort2.ReadExisting
                            Threading.Thread.Sleep(100)
                        End While
                        ValidData = 1
                    End If
                End While
                Application.DoEvents()
                Me.Refresh()
                tentativa += 1
            End While

            ' verifica se recebeu data se nao mostra erro e sai
            If ValidData = 0 Then
                mostraErro("Communication Error")
                Return False
            End If

            ' Shows the raw second reply exactly as gathered from the port.
            TBoxResultado.Text = readout

            'fim
            Return True
        Catch ex As Exception
            ' Catches any failure in both phases, such as a port that will not open or a bad rate,
            ' and shows its message.
            mostraErro(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one line to RichTextBox1 per sent frame: the time with milliseconds, then each byte
    ''' as two-digit hex. For example, LF logs as " 0x0A".
    ''' </summary>
    Private Sub logComunicacao(ByVal dado() As Byte)
        Dim logtxt As String
        Dim index As Byte
        logtxt = Now.ToString & "." & Now.Millisecond.ToString.PadLeft(3, "0") & " - "
        For index = 0 To dado.Length - 1
            logtxt = logtxt & " 0x" & Hex(dado(index)).PadLeft(2, "0")
        Next
        RichTextBox1.Text &= logtxt & vbCrLf
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        carregaPortas()
        ' Start followed by Enabled = False leaves the timer stopped until a ticked CheckBox1
        ' enables it after a read.
        Timer1.Start()
        Timer1.Enabled = False
    End Sub

    Private Sub carregaPortas()
        CboxPSerie.Items.Clear()
        Dim arr As String() = SerialPort.GetPortNames()
        Array.Sort(arr)
        Dim s As String

        For Each s In arr
            CboxPSerie.Items.Add(s)
        Next
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped before the long read so that DoEvents inside it cannot dispatch
        ' another tick and start a nested read.
        Timer1.Enabled = False
        lerReadout()
        If Not CheckBox1.Checked Then
            Timer1.Enabled = False
            CBoxBaud.Enabled = True
            CboxPSerie.Enabled = True
            TBoxNContador.Enabled = True
            BtEnviarDados.Enabled = True
        Else
            BtEnviarDados.Enabled = False
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub validadados()
        ' Enables the send button only when a baud rate and a port are selected and the counter
        ' number passes IsNumeric.
        If CBoxBaud.SelectedIndex < 0 Then
            BtEnviarDados.Enabled = False
            Exit Sub
        End If
        If CboxPSerie.SelectedIndex < 0 Then
            BtEnviarDados.Enabled = False
            Exit Sub
        End If
        If TBoxNContador.Text = "" OrElse Not IsNumeric(TBoxNContador.Text) Then
            BtEnviarDados.Enabled = False
            Exit Sub
        End If
        BtEnviarDados.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler serves both combo boxes, since either change needs the same check.
    ''' </summary>
    Private Sub CboxPSerie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxBaud.SelectedIndexChanged, CboxPSerie.SelectedIndexChanged
        validadados()
    End Sub

    Private Sub TBoxNContador_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBoxNContador.TextChanged
        validadados()
    End Sub
End Class
