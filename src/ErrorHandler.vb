' Appends a timestamped error record to log.txt in the application folder. If showAlert.exe sits
' in that folder, it is launched with the message. By default it then ends the whole process.
Imports System.String
Imports System.IO
Module ErrorHandler
    Dim IsSysError As Boolean

    Dim errStreamWtr As StreamWriter

    Public Sub WriteErrorLog(ByVal Formname As String, ByVal methodname As String, ByVal errMsg As String, Optional ByVal stoprun As Boolean = True)


        If File.Exists(STR_MYAPP_PATH & "\log.txt") = False Then
            File.Create(STR_MYAPP_PATH & "\log.txt").Close()
        End If
        errStreamWtr = New StreamWriter(STR_MYAPP_PATH & "\log.txt", True)

        errStreamWtr.WriteLine("Date : " & My.Computer.Clock.LocalTime.ToString)
        errStreamWtr.WriteLine("Form/Module :" & Formname)
        errStreamWtr.WriteLine("Procedure/Function :" & methodname)
        errStreamWtr.WriteLine("Error Msg :" & errMsg)
        errStreamWtr.WriteLine("********************************************************")
        errStreamWtr.Close()

        If File.Exists(STR_MYAPP_PATH & "\showAlert.exe") = True Then


            ' Double quotes in errMsg become single quotes so the text stays one quoted argument.
            ' Shell does not wait for the alert to close.
            Shell(STR_MYAPP_PATH & "\showAlert.exe " & Chr(34) & " Error occurred in TACC service!.Please contact AlreLin vendor. " & vbCrLf & Strings.Replace(errMsg, Chr(34), "'") & Chr(34) & "  " & Chr(34) & " AlreLin TACC " & Chr(34) & "  1 1", AppWinStyle.MinimizedFocus, False)
        End If

        ' With stoprun left at True, End terminates the application immediately, so callers that
        ' must continue pass False.
        If stoprun = True Then End

    End Sub

End Module
