' Stand-in for the electricity meter, a device: it lets the program's own exchange run on a
' machine with no meter. socat runs it on the far end of a pseudo-terminal; it reads what the
' program sends on standard input and answers on standard output.
' Usage: Meter.exe <meter number>
Module Meter
    ' The baud-rate character offered in the identification line.
    Const Offered As String = "5"

    Sub Main(ByVal args() As String)
        Dim number As String = args(0).PadLeft(8, "0"c)
        Dim register As Integer = 0
        Dim input As IO.Stream = Console.OpenStandardInput()
        Dim output As IO.Stream = Console.OpenStandardOutput()
        Dim line As String = ""
        Dim b As Integer = input.ReadByte()
        While b >= 0
            line &= ChrW(b)
            If b = 10 Then
                Dim reply As String = ""
                If line = "/?" & number & "!" & vbCrLf Then
                    reply = "/ACE" & Offered & "SL7000" & vbCrLf
                ElseIf line = ChrW(6) & "0" & Offered & "0" & vbCrLf Then
                    register += 1
                    Dim data As String = "0.0.0(" & number & ")" & vbCrLf &
                        "1.8.0(" & register.ToString("000000") & "*kWh)" & vbCrLf & "!" & vbCrLf & ChrW(3)
                    Dim bcc As Integer = 0
                    For Each c As Char In data
                        bcc = bcc Xor AscW(c)
                    Next
                    reply = ChrW(2) & data & ChrW(bcc)
                End If
                Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(reply)
                output.Write(bytes, 0, bytes.Length)
                output.Flush()
                line = ""
            End If
            b = input.ReadByte()
        End While
    End Sub
End Module
