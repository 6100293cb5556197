' Stand-in for System.Speech (not on Mono): only the members ZENLARA calls. It "speaks" by
' writing each text as one line to standard output, and lists one voice.
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace System.Speech.Synthesis

    Public Class SpeechSynthesizer
        Implements IDisposable

        Private Shared ReadOnly voices As New ReadOnlyCollection(Of InstalledVoice)(
            {New InstalledVoice(New VoiceInfo("Stand-in Voice", New CultureInfo("de-DE")))})

        Public Property Volume As Integer = 100
        Public Property Rate As Integer

        ''' <summary>
        ''' Writes the text to standard output at once and returns nothing, unlike System.Speech,
        ''' whose SpeakAsync queues real speech and returns a Prompt.
        ''' </summary>
        Public Sub SpeakAsync(textToSpeak As String)
            Console.Out.WriteLine(textToSpeak.Replace(vbCr, " ").Replace(vbLf, " "))
            Console.Out.Flush()
        End Sub

        Public Sub SpeakAsyncCancelAll()
        End Sub

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            Return voices
        End Function

        Public Sub SelectVoice(name As String)
            If Not voices.Any(Function(v) v.VoiceInfo.Name = name) Then
                Throw New ArgumentException("Voice not installed: " & name)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(info As VoiceInfo)
            VoiceInfo = info
        End Sub
    End Class

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo

        Friend Sub New(name As String, culture As CultureInfo)
            Me.Name = name
            Me.Culture = culture
        End Sub
    End Class

End Namespace
