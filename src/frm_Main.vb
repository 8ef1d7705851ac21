' Decides at launch whether to show the startup dialog or to start companion programs and quit.
' Load first makes sure the per-user QuasaVia settings folder exists, then calls LoadSettings,
' which sets the check boxes from the saved file before they are read. The form starts fully
' transparent: Load makes it visible only when Shift is held or no box is checked, and otherwise
' goes through the checked programs in a fixed order, launching each from the install path in its
' Path.ini before ending the process with End. Because End stops execution abruptly, FormClosing
' and SaveSettings run only when the dialog was shown and then closed.
Public Class frm_Main

    ''' <summary>
    ''' The folder must exist before the form closes, since SaveSettings writes nothing when it is
    ''' missing; creating it here on every launch covers the first run.
    ''' </summary>
    Private Sub frm_Main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Make sure the settings folder exists
        If Not IO.Directory.Exists(Environment.GetFolderPath( _
          Environment.SpecialFolder.LocalApplicationData) & "\QuasaVia") Then IO.Directory.CreateDirectory(Environment.GetFolderPath( _
          Environment.SpecialFolder.LocalApplicationData) & "\QuasaVia")

        'ensure the saved settings are loaded
        Call LoadSettings()

        ' Opacity is 0 from the designer, so the form stays invisible unless one of these two
        ' branches sets it to 1; the dialog then stays open until the user closes it, and closing
        ' it saves the boxes.
        If My.Computer.Keyboard.ShiftKeyDown Then
            Opacity = 1
        ElseIf Not chk_GameManager.Checked And Not chk_GameEngine.Checked And Not chk_GameDash.Checked And Not chk_GameVibe.Checked And Not chk_VRPlayer.Checked Then
            ' Having nothing chosen also shows the dialog, as on a first run with no
            ' SavedSettings.cfg or with an unreadable one, so the user is asked instead of the
            ' helper exiting with no choice.
            Opacity = 1
        Else
            'Check whether Game Manager should start
            If chk_GameManager.Checked = True Then

                ' Game Manager and Game Engine both read the same PrileMex Path.ini. Each of the
                ' five blocks repeats its own read, so a change to the file layout must be made in
                ' all of them.
                Dim IniPath As String = Environment.GetFolderPath( _
                        Environment.SpecialFolder.LocalApplicationData) & "\PrileMex\Path.ini"
                Dim PathFile As String = ""
                If IO.File.Exists(IniPath) Then
                    Dim objReader As New IO.StreamReader(IniPath)
                    ' Path.ini is read as two lines: the first is skipped, and the second holds
                    ' the install folder once InstallPath= is removed (Replace removes it anywhere
                    ' in the line). For example, a second line of InstallPath=D:\Sim\PrileMex gives
                    ' D:\Sim\PrileMex.
                    PathFile = objReader.ReadLine
                    PathFile = objReader.ReadLine.Replace("InstallPath=", "")
                    objReader.Close()
                Else
                    ' A missing Path.ini leaves PathFile empty, so the launch check below fails
                    ' and only this message is shown before moving on to the next program.
                    MessageBox.Show("Game Manager could not be launched." & vbNewLine &
                                    "Please Update PrileMex to the latest version.",
                                    "Outdated Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' And does not short-circuit, so both conditions are evaluated; the empty check
                ' keeps a missing path from being launched as a bare \PrileMex_GameManager.exe. If
                ' Path.ini exists but the exe is not in that folder, the program is skipped with
                ' no message.
                If IO.File.Exists(PathFile & "\PrileMex_GameManager.exe") And PathFile <> "" Then
                    Try
                        ' Every program is started with -Silent; what that switch does is decided
                        ' by the launched program.
                        Dim si As New ProcessStartInfo
                        si.FileName = PathFile & "\PrileMex_GameManager.exe"
                        si.Arguments = "-Silent"
                        ' A failure to start is caught, so the remaining checked programs are
                        ' still tried; the error box waits for OK before continuing.
                        Process.Start(si)

                    Catch ex As Exception
                        MessageBox.Show("Game Manager could not be launched.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            'Check if Game Engine should start
            If chk_GameEngine.Checked = True Then

                ' Same steps as the Game Manager block, reading the same PrileMex Path.ini but
                ' launching PrileMex_GameEngine.exe.
                Dim IniPath As String = Environment.GetFolderPath( _
                        Environment.SpecialFolder.LocalApplicationData) & "\PrileMex\Path.ini"
                Dim PathFile As String = ""
                If IO.File.Exists(IniPath) Then
                    Dim objReader As New IO.StreamReader(IniPath)
                    PathFile = objReader.ReadLine
                    PathFile = objReader.ReadLine.Replace("InstallPath=", "")
                    objReader.Close()
                Else
                    MessageBox.Show("Game Engine could not be launched." & vbNewLine &
                                    "Please Update PrileMex to the latest version.",
                                    "Outdated Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If IO.File.Exists(PathFile & "\PrileMex_GameEngine.exe") And PathFile <> "" Then
                    Try
                        Dim si As New ProcessStartInfo
                        si.FileName = PathFile & "\PrileMex_GameEngine.exe"
                        si.Arguments = "-Silent"
                        Process.Start(si)

                    Catch ex As Exception
                        MessageBox.Show("Game Engine could not be launched.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            'Check if GameDash should start
            If chk_GameDash.Checked = True Then

                ' Game Dash keeps its own Path.ini in its own LocalApplicationData folder, read
                ' with the same two-line layout.
                Dim IniPath As String = Environment.GetFolderPath( _
                            Environment.SpecialFolder.LocalApplicationData) & "\GameDash\Path.ini"
                Dim PathFile As String = ""
                If IO.File.Exists(IniPath) Then
                    Dim objReader As New IO.StreamReader(IniPath)
                    PathFile = objReader.ReadLine
                    PathFile = objReader.ReadLine.Replace("InstallPath=", "")
                    objReader.Close()
                Else
                    MessageBox.Show("Game Dash could not be launched." & vbNewLine &
                                    "Please Update Game Dash to the latest version.",
                                    "Outdated Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If IO.File.Exists(PathFile & "\GameDash.exe") And PathFile <> "" Then
                    Try
                        Dim si As New ProcessStartInfo
                        si.FileName = PathFile & "\GameDash.exe"
                        si.Arguments = "-Silent"
                        Process.Start(si)

                    Catch ex As Exception
                        MessageBox.Show("Game Dash could not be launched.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            'Check if GameVibe should start
            If chk_GameVibe.Checked = True Then

                Dim IniPath As String = Environment.GetFolderPath( _
                        Environment.SpecialFolder.LocalApplicationData) & "\GameVibe\Path.ini"
                Dim PathFile As String = ""
                If IO.File.Exists(IniPath) Then
                    Dim objReader As New IO.StreamReader(IniPath)
                    PathFile = objReader.ReadLine
                    PathFile = objReader.ReadLine.Replace("InstallPath=", "")
                    objReader.Close()
                Else
                    MessageBox.Show("Game Vibe could not be launched." & vbNewLine &
                                "Please Update Game Vibe to the latest version.",
                                    "Outdated Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If IO.File.Exists(PathFile & "\GameVibe.exe") And PathFile <> "" Then
                    Try
                        Dim si As New ProcessStartInfo
                        si.FileName = PathFile & "\GameVibe.exe"
                        si.Arguments = "-Silent"
                        Process.Start(si)

                    Catch ex As Exception
                        MessageBox.Show("Game Vibe could not be launched.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If


            'Check if the Video Ride Player should start
            If chk_VRPlayer.Checked = True Then

                ' This is the last program in the order; the End that follows terminates the
                ' process whether or not any launch succeeded.
                Dim IniPath As String = Environment.GetFolderPath( _
                        Environment.SpecialFolder.LocalApplicationData) & "\VideoRidePlayer\Path.ini"
                Dim PathFile As String = ""
                If IO.File.Exists(IniPath) Then
                    Dim objReader As New IO.StreamReader(IniPath)
                    PathFile = objReader.ReadLine
                    PathFile = objReader.ReadLine.Replace("InstallPath=", "")
                    objReader.Close()
                Else
                    MessageBox.Show("The Video Ride Player could not be launched." & vbNewLine &
                                "Please Update the Video Ride Player to the latest version.",
                                    "Outdated Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If IO.File.Exists(PathFile & "\VideoRidePlayer.exe") And PathFile <> "" Then
                    Try
                        Dim si As New ProcessStartInfo
                        si.FileName = PathFile & "\VideoRidePlayer.exe"
                        si.Arguments = "-Silent"
                        Process.Start(si)

                    Catch ex As Exception
                        MessageBox.Show("The Video Ride Player could not be launched.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            End
        End If
    End Sub

    ''' <summary>
    ''' Reached only when the dialog was shown, since the launch path ends the process first;
    ''' closing the dialog stores the boxes as the choices for the next launch.
    ''' </summary>
    Private Sub frm_Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
End Class
