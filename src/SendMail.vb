' Sends mail in two ways. Two functions drive Outlook through late-bound COM automation and either
' show the draft or send it, depending on a preview setting read through Get_InI. Send_Email talks
' to an SMTP server directly through SmtpClient with SSL on port 587. Each sender returns True
' only when the send or display call finished without an exception, and errors go to message boxes
' rather than to the caller. WriteAndOpenInNotepad writes text to a temporary .txt file and opens
' it in Notepad.
Imports System.Net.Mail

Public Module SendMail

    Public Function Sende_Email_Outlook(HauptAdresse As String, CC As String, BCC As String, Subject As String, Body As String,
                                        Attachment As String, Priorität As Integer, Nachverfolgung As Integer,
                                        OutlookPreview As Integer) As Boolean
        Dim RTN As Boolean = False
        Try
            ' Starts Outlook when no process of that name exists. DoEvents only pumps pending
            ' messages once and does not wait for Outlook to finish starting before CreateObject.
            If Process.GetProcessesByName("outlook").Count <= 0 Then
                Process.Start("outlook")
                System.Windows.Forms.Application.DoEvents()
            End If

            Try
                Dim olMsg As Object
                Dim olApp As Object

                olApp = CreateObject("Outlook.Application")

                olMsg = olApp.CreateItem(olMailItem)

                olMsg.Recipients.Add(HauptAdresse).Type = 1 'TO

                olMsg.Subject = Subject
                olMsg.HTMLBody = Body
                olMsg.CC = CC
                olMsg.bcc = BCC
                ' Passed straight to Outlook's Importance, where 0 is low, 1 normal and 2 high.
                olMsg.Importance = Priorität
                If Not Attachment = "" Then olMsg.Attachments.add(Attachment)

                ' Only value 1 sets a follow-up flag, reminder and task dates. Value 0 and any
                ' other value leave the mail unflagged.
                Select Case Nachverfolgung
                    Case 0
                    Case 1
                        Dim Tage As Integer = 1
                        ' With Sunday as the first day, Weekday returns 6 for Friday. The search
                        ' starts tomorrow, so the due date is the next Friday after today: on a
                        ' Thursday Tage is 1, and on a Friday it is 7.
                        While (Not Weekday(DateAdd(DateInterval.Day, Tage, Now.Date), FirstDayOfWeek.Sunday) = 6)
                            Tage += 1
                        End While
                        Nachverfolgung = Tage ' In Anzahl Tage Konvertieren
                        olMsg.Categories = "Follow up"       'Category
                        olMsg.FlagRequest = "Follow up"      'Follow Up
                        olMsg.FlagStatus = 2
                        olMsg.TaskStartDate = Now.Date
                        olMsg.TaskDueDate = DateAdd(DateInterval.Day, Nachverfolgung, Now.Date)
                        olMsg.FlagDueBy = DateAdd(DateInterval.Day, Nachverfolgung, Now.Date)
                        olMsg.FlagIcon = 4
                        olMsg.ReminderTime = DateAdd(DateInterval.Day, Nachverfolgung, Now.Date)
                        olMsg.ReminderSet = True
                    Case Else
                End Select

                ' Shows the draft instead of sending it when OutlookPreview is 1 or when the
                ' setting gives 1 under Val (non-numeric text gives 0). Because Or is not
                ' short-circuited, Get_InI is read even when OutlookPreview is 1.
                If OutlookPreview = 1 Or Val(Get_InI("Special", "EmailPreview", "1", "")) = 1 Then
                    olMsg.Display()
                Else
                    olMsg.Send()
                End If
                olMsg = Nothing: olApp = Nothing
                RTN = True
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return RTN
    End Function


    ''' <summary>
    ''' Works like Sende_Email_Outlook without BCC, importance or follow-up. Preview depends only on
    ''' the setting, and exceptions from the process check or start are swallowed with False
    ''' returned.
    ''' </summary>
    Public Function SendOutlookMail(Betreff As String, Bodytext As String, Optional Plaintext As String = "",
                                    Optional Anhang As String = "", Optional Empfaenger As String = "info@company.example",
                                    Optional CCEmpfaenger As String = "") As Boolean
        Dim RTN As Boolean = False
        Try
            If Process.GetProcessesByName("outlook").Count <= 0 Then
                Process.Start("outlook")
                System.Windows.Forms.Application.DoEvents()
            End If

            Try
                Dim olMsg As Object
                Dim olApp As Object

                olApp = CreateObject("Outlook.Application")

                olMsg = olApp.CreateItem(olMailItem)

                olMsg.Recipients.Add(Empfaenger).Type = 1 'TO

                olMsg.Subject = Betreff
                olMsg.HTMLBody = Bodytext
                olMsg.CC = CCEmpfaenger
                If Not Anhang = "" Then olMsg.Attachments.add(Anhang)
                If Val(Get_InI("Special", "EmailPreview", "1", "")) = 1 Then
                    olMsg.Display()
                Else
                    olMsg.Send()
                End If
                olMsg = Nothing: olApp = Nothing
                RTN = True
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Catch ex As Exception

        End Try
        Return RTN
    End Function


    Public Function Send_Email(TO_Email_Address As String, FROM_Email_Address As String,
                               Subject_Title As String, Text_Body As String) As Boolean
        Dim Rtn As Boolean = False
        If TO_Email_Address Like ("") Then
            MsgBox("Email Adress TO is empty", MsgBoxStyle.Critical,
                   "Send_Email")
            Send_Email = False
            Exit Function
        End If
        If FROM_Email_Address Like ("") Then
            MsgBox("Email Adress FROM is empty", MsgBoxStyle.Critical,
                   "Send_Email")
            Send_Email = False
            Exit Function
        End If


        Dim strTOs As Array = Split(TO_Email_Address, ";")
        If strTOs.Length > 1 Then
            TO_Email_Address = CStr(strTOs(0))
        End If

        Try
            ' The sender is a fixed address. FROM_Email_Address is only checked for being empty.
            Dim MM_From As New System.Net.Mail.MailAddress("info@company.example")
            Dim MM_TO As New System.Net.Mail.MailAddress(TO_Email_Address)
            Dim MM As New System.Net.Mail.MailMessage(MM_From, MM_TO)
            If strTOs.Length > 1 Then
                For n As Integer = 1 To strTOs.Length - 1
                    MM.To.Add(strTOs(n))
                Next
            End If

            MM.IsBodyHtml = True

            MM.Subject = Subject_Title
            MM.Body = Text_Body

            Dim SmtpMail As New SmtpClient("smtp.mailhost.example")
            SmtpMail.UseDefaultCredentials = False
            SmtpMail.EnableSsl = True
            SmtpMail.Port = 587
            SmtpMail.Credentials = New System.Net.NetworkCredential("software@company.example", ("<SMTP_PASSWORD>"))
            Try
                ' SmtpMail is disposed only after a successful send. The error text adds the inner
                ' exception's message, where SmtpException usually carries the network cause.
                SmtpMail.Send(MM)
                SmtpMail.Dispose()
                Rtn = True
            Catch ex As Exception
                Dim Err As String
                If ex.InnerException Is Nothing Then
                    Err = ex.Message
                Else
                    Err = ex.Message & vbNewLine & ex.InnerException.Message
                End If
                MsgBox(Err)
            End Try

        Catch ex As Exception
            Dim Err As String
            If ex.InnerException Is Nothing Then
                Err = ex.Message
            Else
                Err = ex.Message & vbNewLine & ex.InnerException.Message
            End If
            MsgBox(Err)
        End Try
        Send_Email = Rtn
    End Function

    Public Sub WriteAndOpenInNotepad(pContent As String)
        ' GetTempFileName creates a file with a unique name. It is renamed with ".txt" appended,
        ' and the text is written there.
        Dim fileName As String = System.IO.Path.GetTempFileName()
        System.IO.File.Move(fileName, fileName & ".txt")
        fileName = fileName & ".txt"
        System.IO.File.WriteAllText(fileName, pContent)
        ' Notepad starts without waiting. The temporary file is not deleted afterwards and stays
        ' in the temp folder.
        Process.Start("notepad.exe", fileName)
    End Sub

End Module
