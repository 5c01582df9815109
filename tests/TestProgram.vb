''' <summary>
''' Starts the main window as the program does (the default instance that My.Application makes its
''' main form), on a fresh events folder made by stubs/skipro/make-events.sh.
''' </summary>
Friend Module TestProgram

    Friend ReadOnly Property Settings As Global.PenaltyCalculator.My.MySettings
        Get
            Return Global.PenaltyCalculator.My.MySettings.Default
        End Get
    End Property

    Friend ReadOnly Property SkiProFolder As String
        Get
            Dim sFolder = AppDomain.CurrentDomain.BaseDirectory
            Do Until Directory.Exists(Path.Combine(sFolder, "stubs"))
                sFolder = Path.GetDirectoryName(sFolder.TrimEnd("/"c, "\"c))
            Loop
            Return Path.Combine(sFolder, "stubs", "skipro")
        End Get
    End Property

    Friend Function NewEventsFolder() As String
        Dim sFolder = Path.Combine(Path.GetTempPath(), "penalty-" & Guid.NewGuid().ToString("N"))
        Dim oMake = Process.Start(New ProcessStartInfo("sh", """" & Path.Combine(SkiProFolder, "make-events.sh") & """ """ & sFolder & """") With {.UseShellExecute = False})
        oMake.WaitForExit()
        Assert.Equal(0, oMake.ExitCode)
        Return sFolder
    End Function

    ''' <summary>Shows a new main window with these folders saved.</summary>
    Friend Function OpenMain(vsEventsFolder As String, Optional vsSkiProFolder As String = Nothing) As Global.PenaltyCalculator.FrmMain
        Settings.EVENTSFOLDER = vsEventsFolder
        Settings.SKIPROFOLDER = If(vsSkiProFolder, SkiProFolder)
        Program.Forms.FrmMain = Nothing
        Dim oMain = Program.Forms.FrmMain
        oMain.Show()
        Return oMain
    End Function

    ''' <summary>Selects the event with this number through the third Select button.</summary>
    Friend Function SelectEvent(oMain As Global.PenaltyCalculator.FrmMain, vsNum As String) As List(Of String)
        Using oAnswerer As New DialogAnswerer(DialogAnswerer.PickEvent(vsNum))
            oMain.BtnEvent.PerformClick()
            Return oAnswerer.Seen
        End Using
    End Function

    ''' <summary>Presses Preview and returns the results window it opens.</summary>
    Friend Function Preview(oMain As Global.PenaltyCalculator.FrmMain) As Global.PenaltyCalculator.frmDisplay
        Using oAnswerer As New DialogAnswerer()
            oMain.BtnPreview.PerformClick()
            Assert.Empty(oAnswerer.Seen)
        End Using
        Return Application.OpenForms.OfType(Of Global.PenaltyCalculator.frmDisplay)().Last()
    End Function
End Module
