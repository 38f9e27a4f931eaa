Option Strict Off
Option Explicit On

Imports System.Management
Module NomeHD


    ''' <summary>
    ''' Pass the drive letter without a colon, e.g. "D" queries Win32_LogicalDisk.DeviceID="D:". An
    ''' empty or Nothing argument means drive C.
    ''' </summary>
    Function GetSerialNumber(ByVal strDrive As String) As String

        ' Objects 
        Dim oVolume As ManagementObject

        ' Locals 
        Dim strSerialNumber As String

        ' Change drive letter (default is "C")
        '=====================================
        ' Default
        If strDrive = "" Or strDrive Is Nothing Then
            strDrive = "C"
        End If

        ' Defaults
        strSerialNumber = ""

        ' Create Instance using Windows Management Instrumentation
        oVolume = New  _
            ManagementObject("Win32_LogicalDisk.DeviceID=""" _
            & strDrive & ":""")

        ' Get data
        oVolume.Get()

        ' Extract data
        strSerialNumber = oVolume("VolumeSerialNumber").ToString

        ' Return data
        Return strSerialNumber

    End Function

End Module
