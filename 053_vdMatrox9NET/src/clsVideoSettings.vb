''' <summary>
''' Video settings kept in SettingsFile under the documents folder: the folder of the last image, the
''' last OCR font or model file, and each video channel's name and mirroring.
''' </summary>
Public Class clsVideoSettings
    Public Class ChannelSettings
        Public ChanName As String
        Public MirrorX As Boolean
        Public MirrorY As Boolean
    End Class

    Public VChanSettings(7) As ChannelSettings
    Public LastOCRFont As String = ""

    Public Sub New()
        For i = 0 To UBound(VChanSettings)
            VChanSettings(i) = New ChannelSettings With {.ChanName = "Channel " & i}
        Next
    End Sub

    Private ReadOnly Property IniFile As String
        Get
            Return DocPath & "\" & SettingsFile
        End Get
    End Property

    Public Function GetImageFileInitDir() As String
        Return GetDataFromIniFile(IniFile, "Video", "ImageFileInitDir", DocPath & "\")
    End Function

    Public Sub WriteImageFileInitDir(ByVal Dir As String)
        WriteDataToIniFile(IniFile, "Video", "ImageFileInitDir", Dir & "\")
    End Sub
End Class
