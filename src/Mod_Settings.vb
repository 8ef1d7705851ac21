' Saves and restores the five startup choices as an XML-serialized SavedSettings value in
' SavedSettings.cfg, under the per-user QuasaVia folder. SaveSettings copies frm_Main's check boxes
' into the structure and writes it through SerializeString. LoadSettings reads the file back
' through DeSerializeString and sets the boxes, falling back to all unchecked when there is no
' file. The folder is created by frm_Main's Load, so SaveSettings depends on that having run.
Imports System.Xml.Serialization
Imports System.IO

Public Module Mod_Settings
    'Saved Settings Structure/Variables
    Public Structure SavedSettings
        ''' <summary>
        ''' There is one field per check box. XmlSerializer uses these public field names as element
        ''' names, so renaming a field makes existing files load it as False.
        ''' </summary>
        Public _GM_Checked1 As Boolean
        Public _GE_Checked2 As Boolean
        Public _GD_Checked3 As Boolean
        Public _GV_Checked4 As Boolean
        Public _VRP_Checked5 As Boolean
    End Structure

    'Save Settings Module
    Public Sub SaveSettings()
        Dim SaveSet As SavedSettings

        'Save Settings
        With SaveSet
            ._GM_Checked1 = frm_Main.chk_GameManager.Checked
            ._GE_Checked2 = frm_Main.chk_GameEngine.Checked
            ._GD_Checked3 = frm_Main.chk_GameDash.Checked
            ._GV_Checked4 = frm_Main.chk_GameVibe.Checked
            ._VRP_Checked5 = frm_Main.chk_VRPlayer.Checked
        End With

        'Temp Variables
        Dim SettingsFolder As String = Environment.GetFolderPath( _
            Environment.SpecialFolder.LocalApplicationData) & "\QuasaVia"

        Dim SettingsPath As String = Environment.GetFolderPath( _
           Environment.SpecialFolder.LocalApplicationData) & "\QuasaVia\SavedSettings.cfg"

        'Make sure the settings folder exists
        If Directory.Exists(SettingsFolder) Then
            'Write config file
            Dim objW As New StreamWriter(SettingsPath)
            ' StreamWriter replaces any earlier file, so each save holds only the current five
            ' states.
            objW.WriteLine(SerializeString(SaveSet))
            objW.Close()
        End If
    End Sub

    Public Sub LoadSettings()
        'Temp Variables
        Dim SettingsPath As String = Environment.GetFolderPath( _
            Environment.SpecialFolder.LocalApplicationData) & "\QuasaVia\SavedSettings.cfg"

        'Load and import Settings
        If File.Exists(SettingsPath) Then
            Dim SaveSet As New SavedSettings

            Dim objReader As New StreamReader(SettingsPath)
            Dim SettingsString As String = objReader.ReadToEnd()

            SaveSet = DeSerializeString(SettingsString)

            objReader.Close()

            With frm_Main
                .chk_GameManager.Checked = SaveSet._GM_Checked1
                .chk_GameEngine.Checked = SaveSet._GE_Checked2
                .chk_GameDash.Checked = SaveSet._GD_Checked3
                .chk_GameVibe.Checked = SaveSet._GV_Checked4
                .chk_VRPlayer.Checked = SaveSet._VRP_Checked5
            End With
        Else
            ' With no file, as on a first run, every box is unchecked, which makes Load show the
            ' dialog.
            With frm_Main
                .chk_GameManager.Checked = False
                .chk_GameEngine.Checked = False
                .chk_GameDash.Checked = False
                .chk_GameVibe.Checked = False
                .chk_VRPlayer.Checked = False
            End With
        End If
    End Sub

    Private Function SerializeString(ByVal MyStructure As Object) As String
        Dim ResultString As String
        Dim OutStream As New StringWriter

        ' The serializer is built for SavedSettings, so MyStructure must be that type even though
        ' it is declared as Object.
        Dim objXS As New XmlSerializer(GetType(SavedSettings))
        objXS.Serialize(OutStream, MyStructure)

        ResultString = OutStream.ToString()
        OutStream.Close()

        Return ResultString
    End Function

    Private Function DeSerializeString(ByVal InputString As String) As Object
        ' If the text is not valid XML for SavedSettings, Deserialize throws and the assignment is
        ' skipped. The default structure, with all five fields False, is then returned, so Load
        ' shows the dialog.
        On Error Resume Next 'safety net for unreadable settings

        Dim MyStructure As SavedSettings

        Dim objXS As New XmlSerializer(GetType(SavedSettings))
        Dim InStream As New StringReader(InputString)
        MyStructure = DirectCast(objXS.Deserialize(InStream), SavedSettings)

        InStream.Close()

        Return MyStructure
    End Function
End Module
