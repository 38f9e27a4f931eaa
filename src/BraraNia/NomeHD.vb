' Returns a drive's volume serial number from WMI's Win32_LogicalDisk, defaulting to drive C; WMI
' errors reach the caller.
Option Strict Off
Option Explicit On
Module NomeHD
    Function GetSerialNumber(ByVal strDrive As String) As String
        Dim mObj As Management.ManagementObject
        GetSerialNumber = ""
        If strDrive = "" Or strDrive Is Nothing Then
            strDrive = "C"
        End If
        ' "D" becomes the object path Win32_LogicalDisk.DeviceID="D:".
        mObj = New _
            Management.ManagementObject( _
            "Win32_LogicalDisk.DeviceID=""" _
            & strDrive & ":""")
        mObj.Get()
        GetSerialNumber = _
            mObj("VolumeSerialNumber").ToString
    End Function
End Module
