' Allows one running instance: at startup, an earlier process with the same name is either killed
' or this one quits, as the user chooses.
Imports System.Windows

Class Application


    ' 在应用程序级事件（例如 Startup、Exit 和 DispatcherUnhandledException）中引发的事件
    ' 可以在此文件中进行处理。

    Protected Overrides Sub OnStartup(e As StartupEventArgs)
        Dim startupProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        Dim p As System.Diagnostics.Process
        For Each p In System.Diagnostics.Process.GetProcessesByName(startupProcess.ProcessName)
            ' 检查找到的进程和本身不是同一个进程，且启动时间不晚于本身
            If p.Id <> startupProcess.Id Then

                ' Only a process started no later than this one prompts; after Yes the method
                ' returns before MyBase.OnStartup, and after No, End stops this process.
                If (p.StartTime - startupProcess.StartTime).TotalMilliseconds <= 0 Then
                    If MsgBox("您已经启动了该平台，是否要重新启动并关闭以前启动的平台，可能会导致没有保存数据丢失？", vbYesNo + vbQuestion, "提示") = vbYes Then
                        p.Kill()
                        Exit Sub
                    Else
                        End
                    End If
                End If
            End If
        Next
        MyBase.OnStartup(e)
    End Sub
End Class
