Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO

Public Class PlaySound

#Region "Constants"
    ''' <summary>
    ''' SND_MEMORY makes the first argument the whole wave image rather than a file name; SND_ASYNC
    ''' returns before playback ends.
    ''' </summary>
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_MEMORY As Integer = &H4
#End Region

#Region "List of API functions"
    <DllImport("coredll.dll")> _
    Private Shared Function PlaySoundW(ByVal szSound As Byte(), ByVal hMod As IntPtr, ByVal playSoundFlags As Integer) As Integer
    End Function
#End Region

#Region "Generic"

    Public Shared Sub Transaction()

    End Sub

#End Region

    Public Shared Sub MenuPop()

        Dim myAssembly As Assembly = Assembly.GetExecutingAssembly()

        ' The name is the root namespace plus file name; an unmatched name returns Nothing, so
        ' str.Length throws.
        Dim str As Stream = myAssembly.GetManifestResourceStream("BillableBuddy.MenuPop.wav")
        Dim sound(CInt(str.Length)) As Byte
        str.Read(sound, 0, CInt(str.Length))
        PlaySoundW(sound, IntPtr.Zero, SND_ASYNC Or SND_MEMORY)

    End Sub

    Public Shared Sub ClickItem()

        Dim myAssembly As Assembly = Assembly.GetExecutingAssembly()

        Dim str As Stream = myAssembly.GetManifestResourceStream("BillableBuddy.hwandsw.wav")
        Dim sound(CInt(str.Length)) As Byte
        str.Read(sound, 0, CInt(str.Length))
        PlaySoundW(sound, IntPtr.Zero, SND_ASYNC Or SND_MEMORY)

    End Sub

End Class
