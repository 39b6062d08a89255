''' <summary>
''' Command line and logging helpers that frmMain calls.
''' </summary>
Module KSPCommon
    ''' <summary>The level frmMain passes for its errors; a line of this level is always written.</summary>
    Public Const G_MyLOGLevelAlways As Integer = 0
    ''' <summary>The command arguments from index 1, filled by KSPGetCommandLine.</summary>
    Public G_CommandArgs() As String

    Private Loc_LogFolder As String
    Private Loc_LogMainName As String
    Private ReadOnly Loc_LogLock As New Object

    ''' <summary>Puts the command arguments into G_CommandArgs(1), (2), ... and returns their count.</summary>
    Public Function KSPGetCommandLine() As Integer
        Dim sArgs() As String = Environment.GetCommandLineArgs()
        Dim i As Integer
        ReDim G_CommandArgs(sArgs.Length - 1)
        For i = 1 To sArgs.Length - 1
            G_CommandArgs(i) = sArgs(i)
        Next
        Return (sArgs.Length - 1)
    End Function

    ''' <summary>The log goes to the LOG folder beside the program, one file a day of the month.</summary>
    Public Sub KSPLoggingInit_WithMainName(ByVal sMainName As String)
        Loc_LogFolder = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG")
        Loc_LogMainName = sMainName
    End Sub

    Public Sub DoLog1_DayOfMonth(ByVal sMsg As String)
        Call DoLogWrite(DoRetNowTime4LogEtc() & ":" & sMsg)
    End Sub

    Public Sub KSPWrite_Logging(ByVal iLevel As Integer, ByVal iKind As Integer, ByVal sMsg As String)
        Call DoLogWrite(DoRetNowTime4LogEtc() & ":" & iLevel.ToString & ":" & iKind.ToString & ":" & sMsg)
    End Sub

    ''' <summary>
    ''' Appends the line to today's file. A file last written in an earlier month is started afresh,
    ''' so the folder holds one month. A log that cannot be written is skipped.
    ''' </summary>
    Private Sub DoLogWrite(ByVal sLine As String)
        Dim sPath As String
        Try
            SyncLock Loc_LogLock
                IO.Directory.CreateDirectory(Loc_LogFolder)
                sPath = IO.Path.Combine(Loc_LogFolder, Loc_LogMainName & "_" & Now.ToString("dd") & ".log")
                If IO.File.Exists(sPath) AndAlso IO.File.GetLastWriteTime(sPath).ToString("yyyyMM") <> Now.ToString("yyyyMM") Then
                    IO.File.Delete(sPath)
                End If
                IO.File.AppendAllText(sPath, sLine.TrimEnd(vbCr, vbLf) & vbCrLf)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
End Module
