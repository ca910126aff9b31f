' Shows or hides the Windows CE soft input panel by passing an on or off flag to the native
' SipShowIM call.
Imports System.Runtime.InteropServices

Public Class Sip
#Region "Constants"
    Private Enum SIPStatus
        SIPF_OFF = &H0
        SIPF_ON = &H1
    End Enum

#End Region

#Region "List of API functions"
    ''' <summary>
    ''' The enum is marshalled as its integer value.
    ''' </summary>
    <DllImport("coredll.dll")> _
    Private Shared Function SipShowIM(ByVal i As SIPStatus) As Integer
    End Function

#End Region

#Region "Generic"
    Public Shared Sub Show()
        SipShowIM(SIPStatus.SIPF_ON)
    End Sub
    Public Shared Sub Hide()
        SipShowIM(SIPStatus.SIPF_OFF)
    End Sub

#End Region

End Class
