' Reads flags from the command line when the form loads, fills the message fields, and sends one
' email over SMTP on port 25 at once. The result is shown in a label, and then a timer is enabled
' whose tick ends the program; the OK button also ends it.
Imports System.Net.Mail
Imports System.Threading
Public Class Form1
    Private Const SWP_NOSIZE = 1
    Private Const SWP_NOMOVE = 2
    Private Const HWND_TOPMOST = -1
    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Long, ByVal hWndInsertAfter As Long, ByVal x As Long, ByVal y As Long, ByVal cx As Long, ByVal cy As Long, ByVal wFlags As Long) As Long
    Dim fromAddress As String = ""
    Dim ccAddress As String = ""
    Dim toAddress As String = ""
    Dim subject As String = ""
    Dim body As String = ""
    Dim imagePath As String = ""
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim args As String
        args = Microsoft.VisualBasic.Command()
        ' Example: -s "Hi there" gives "" before the dash, then tipo "s", then the quoted branch
        ' yields "Hi there" and leaves args empty, which ends the loop.
        While args <> ""
            Dim tipo As String = parse(args, "-")
            Dim valor As String = ""
            tipo = parse(args, " ")

            ' A quoted value may contain spaces. The opening quote is stripped, and the value runs
            ' up to the closing quote.
            If Microsoft.VisualBasic.Left(args, 1) = Chr(34) Then
                args = Microsoft.VisualBasic.Mid(args, 2)
                valor = parse(args, Chr(34))
            Else
                valor = parse(args, " ")
            End If
            ' Unrecognised flags are skipped. A repeated flag keeps its last value.
            Select Case tipo
                Case "f"
                    fromAddress = valor
                Case "c"
                    ccAddress = valor
                Case "t"
                    toAddress = valor
                Case "s"
                    subject = valor
                Case "b"
                    body = valor
                Case "p"
                    imagePath = valor
            End Select
        End While

        SendEmailSmtp()

    End Sub
    Private Sub SendEmailSmtp()

        Dim client As New SmtpClient(My.Settings.SmtpHost, 25)
        client.UseDefaultCredentials = False
        client.Credentials = New System.Net.NetworkCredential("SMTP_USERNAME", "SMTP_PASSWORD")
        ' Timeout is in milliseconds.
        client.Timeout = 10000  'Take 10 seconds before launching Exception()
        Try
            Dim message As New MailMessage(fromAddress, toAddress)
            ' CC is set only when given on the command line.
            If ccAddress <> "" Then
                message.CC.Add(ccAddress)
            End If
            message.Subject = subject
            message.Body = body
            ' The body text is sent as HTML.
            message.IsBodyHtml = True
            If imagePath <> "" Then
                message.Attachments.Add(New Attachment(imagePath))
            End If

            client.Send(message)
            Me.lblResult.Text = "Email sent SUCCESSFULLY."
        Catch ex As Exception
            Me.lblResult.Text = "Error when sending the email:  " & ex.Message
        End Try
        ' The timer is enabled after both success and failure, so the program closes once the
        ' result has been shown.
        Me.tmrEnd.Enabled = True

    End Sub
    ''' <summary>
    ''' Returns the text before the first c and, through ByRef, cuts cadena to just past c. When c
    ''' is absent, it returns the whole string and empties cadena.
    ''' </summary>
    Private Function parse(ByRef cadena As String, ByVal c As String) As Object
        Dim longitud As Integer
        Dim separador As Integer
        separador = InStr(cadena, c) 'buscamos el primer delimitador
        longitud = Len(c)
        If separador > 0 Then 'encontrado!!
            parse = Microsoft.VisualBasic.Left(cadena, separador - 1) 'parte izq
            cadena = Microsoft.VisualBasic.Mid(cadena, separador + longitud) 'right
        Else 'no aparece, devolvemos la cadena entera
            parse = cadena
            cadena = ""
        End If
    End Function
    Private Sub cmbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOK.Click
        End
    End Sub
    Private Sub tmrEnd_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEnd.Tick
        End
    End Sub
End Class
