' Saves a fixed set of user settings to one file and restores them from it. Export collects the
' values into a string dictionary, serializes it as indented JSON, encrypts the UTF-8 bytes with
' Windows DPAPI in CurrentUser scope and writes the raw bytes. Import reverses each step, writes
' every known key back into My.Settings and then saves. Numbers and booleans travel as text and
' are parsed back with fixed fallbacks, and decryption needs the same Windows user account that
' wrote the file.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class UserProfileBackup

    ''' <summary>
    ''' The profile file that Ctrl+S writes and Ctrl+R reads, in both the main and the Settings window.
    ''' </summary>
    Public Shared Function ProfilePath() As String
        Dim backupFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QuickLog")
        ' CreateDirectory does nothing when the folder already exists, so every call leaves the
        ' folder in place, including calls made only to read the profile.
        IO.Directory.CreateDirectory(backupFolder)
        Return IO.Path.Combine(backupFolder, "QuickLog_Profile.dat")
    End Function

    Public Shared Sub ExportUserProfile(filePath As String)
        ' These keys are the JSON names, and ImportUserProfile must use the same strings. Several
        ' differ from the setting names, for example HAMQTHUser maps to myUserName.
        Dim profileData As New Dictionary(Of String, String) From {
            {"MyCall", My.Settings.MyCall},
            {"MyQTH", My.Settings.MyQTH},
            {"tbMyLocator", My.Settings.tbMyLocator},
            {"MyOperatorname", My.Settings.MyOperatorname},
            {"HAMQTHUser", My.Settings.myUserName},
            {"HAMQTHPassword", My.Settings.myPassword},
            {"QRZCallsign", My.Settings.mytbQRZCALLSIGN},
            {"QRZApiKey", My.Settings.mytbQRZBOOK},
            {"QRZPassword", My.Settings.mytbQRZPASSWORD},
            {"PushTarget", My.Settings.myPushTarget},
            {"VoiceName", My.Settings.myVoiceName},
            {"SpeechEnabled", My.Settings.myHelp.ToString()},
            {"SpeechSpeed", My.Settings.mySpeed.ToString()},
            {"SpeechVolume", My.Settings.myVolume.ToString()},
            {"CatEnabled", My.Settings.myCatEnabled.ToString()},
            {"CatConnectionType", My.Settings.myCatConnectionType},
            {"CatCompany", My.Settings.myCompany},
            {"CatDevice", My.Settings.myDevice},
            {"CatComPort", My.Settings.myComPort},
            {"CatBaudrate", My.Settings.myBaudrate},
            {"RigHost", My.Settings.myRigHost},
            {"RigPort", My.Settings.myRigPort.ToString()},
            {"PollInterval", My.Settings.myPollInterval.ToString()}
        }

        Dim jsonText As String = JsonConvert.SerializeObject(profileData, Formatting.Indented)

        ' No extra entropy is passed, so only the current-user scope binds the encrypted data.
        Dim encryptedBytes As Byte() = ProtectedData.Protect(
        System.Text.Encoding.UTF8.GetBytes(jsonText), Nothing, DataProtectionScope.CurrentUser)

        ' An existing file at this path is overwritten.
        File.WriteAllBytes(filePath, encryptedBytes)
    End Sub

    Public Shared Sub ImportUserProfile(filePath As String)
        ' Only a missing file gets this German message. A file from another user or with corrupt
        ' bytes fails in Unprotect with a CryptographicException, and bad JSON fails in the
        ' deserializer. Both propagate to the caller.
        If Not File.Exists(filePath) Then
            Throw New FileNotFoundException("Sicherungsdatei nicht gefunden.", filePath)
        End If

        Dim encryptedBytes As Byte() = File.ReadAllBytes(filePath)
        Dim decryptedBytes As Byte() = ProtectedData.Unprotect(
        encryptedBytes, Nothing, DataProtectionScope.CurrentUser)

        Dim jsonText As String = System.Text.Encoding.UTF8.GetString(decryptedBytes)

        Dim data As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonText)
        ' The JSON literal null deserializes to Nothing, which leaves every setting unchanged.
        If data Is Nothing Then Exit Sub

        ' A key missing from the file becomes an empty string, so an older file that lacks a key
        ' clears that setting instead of keeping its current value.
        My.Settings.MyCall = GetValue(data, "MyCall")
        My.Settings.MyQTH = GetValue(data, "MyQTH")
        My.Settings.tbMyLocator = GetValue(data, "tbMyLocator")
        My.Settings.MyOperatorname = GetValue(data, "MyOperatorname")

        My.Settings.myUserName = GetValue(data, "HAMQTHUser")
        My.Settings.myPassword = GetValue(data, "HAMQTHPassword")
        My.Settings.mytbQRZCALLSIGN = GetValue(data, "QRZCallsign")
        My.Settings.mytbQRZBOOK = GetValue(data, "QRZApiKey")
        My.Settings.mytbQRZPASSWORD = GetValue(data, "QRZPassword")

        My.Settings.myPushTarget = GetValue(data, "PushTarget")
        My.Settings.myVoiceName = GetValue(data, "VoiceName")
        My.Settings.myHelp = ToBool(GetValue(data, "SpeechEnabled"))
        ' Fallbacks apply when the text is missing or unparsable. A missing SpeechVolume gives 80,
        ' a missing RigPort gives 4532, and a missing SpeechEnabled gives False.
        My.Settings.mySpeed = ToInt(GetValue(data, "SpeechSpeed"), 0)
        My.Settings.myVolume = ToInt(GetValue(data, "SpeechVolume"), 80)

        My.Settings.myCatEnabled = ToBool(GetValue(data, "CatEnabled"))
        My.Settings.myCatConnectionType = GetValue(data, "CatConnectionType")
        My.Settings.myCompany = GetValue(data, "CatCompany")
        My.Settings.myDevice = GetValue(data, "CatDevice")
        My.Settings.myComPort = GetValue(data, "CatComPort")
        My.Settings.myBaudrate = GetValue(data, "CatBaudrate")
        My.Settings.myRigHost = GetValue(data, "RigHost")
        My.Settings.myRigPort = ToInt(GetValue(data, "RigPort"), 4532)
        My.Settings.myPollInterval = ToInt(GetValue(data, "PollInterval"), 500)

        ' Without Save the imported values would stay in memory only and would be lost when the
        ' application ends.
        My.Settings.Save()
    End Sub

    Private Shared Function GetValue(data As Dictionary(Of String, String), key As String) As String
        ' Both an absent key and a JSON null value yield "", so callers never receive Nothing.
        Return If(data.ContainsKey(key), If(data(key), ""), "")
    End Function

    Private Shared Function ToBool(value As String) As Boolean
        ' The function's implicit return variable is the TryParse target. "True" as written by
        ' Boolean.ToString parses, while any unrecognized text returns False.
        Return If(Boolean.TryParse(value, ToBool), ToBool, False)
    End Function

    Private Shared Function ToInt(value As String, fallback As Integer) As Integer
        ' For example, "4532" gives 4532, while "" or an out-of-range "99999999999" makes TryParse
        ' fail and returns the fallback.
        Return If(Integer.TryParse(value, ToInt), ToInt, fallback)
    End Function

End Class
