''' <summary>
''' Globals the forms share: database path, serial, registration flag, channel-edit mode.
''' </summary>
Module Module1

    Public dbpath As String
    Public SerialNumber As String
    Public SuccessReg As Boolean
    Public TrialTimes As Integer
    Public AddChannel As Boolean
    Public ChannelName As String

End Module
