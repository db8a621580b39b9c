' Reports facts about the running application: its startup folder, assembly name, version, title,
' the executable's last write time, and whether another copy is running. UpdateDate and
' PrevInstance both build on Path and EXEName.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO

Friend Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Path = System.Windows.Forms.Application.StartupPath
        End Get
    End Property


    Public Shared ReadOnly Property EXEName() As String
        Get
            EXEName = My.Application.Info.AssemblyName
        End Get
    End Property

    Public Shared ReadOnly Property Version() As String
        Get
            Version = My.Application.Info.Version.ToString
        End Get
    End Property

    Public Shared ReadOnly Property Title() As String
        Get
            Title = My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property UpdateDate() As String
        Get
            ' Expects the executable to sit in the startup folder, named after the assembly plus
            ' ".exe".
            Dim sExe As String = Path & "\" & EXEName & ".exe"
            Dim ThisFile As New FileInfo(sExe)
            UpdateDate = Format(ThisFile.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            ' The count includes this process itself, so more than one means another process with
            ' the same name exists.
            If Process.GetProcessesByName(EXEName).Length > 1 Then
                PrevInstance = True
            Else
                PrevInstance = False
            End If
        End Get
    End Property

End Class
