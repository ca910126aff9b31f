' Plays short wave sounds embedded in the assembly through the native PlaySoundW call,
' asynchronously and from memory. Each public method reads its resource into a byte array and pins
' it in the shared handle. It then starts playback and frees the pin held for the previous sound.
Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO

Public Class PlaySound

#Region "Constants"
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_MEMORY As Integer = &H4
#End Region

    ''' <summary>
    ''' The wave image now playing. SND_ASYNC reads it after PlaySoundW returns, so it stays pinned
    ''' here until the next sound has started.
    ''' </summary>
    Private Shared hndSound As GCHandle

#Region "List of API functions"
    ''' <summary>
    ''' With SND_MEMORY, the native call reads szSound as an in-memory wave image rather than a file
    ''' name, so hMod is passed as IntPtr.Zero.
    ''' </summary>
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

        Dim str As Stream = myAssembly.GetManifestResourceStream("BillableBuddy.MenuPop.wav")
        Dim sound(CInt(str.Length)) As Byte
        str.Read(sound, 0, CInt(str.Length))
        ' The old pin is freed only after the new sound has started, because a new sound replaces
        ' the one playing. Freeing it earlier could release a buffer still being read.
        Dim hndPlaying As GCHandle = hndSound
        hndSound = GCHandle.Alloc(sound, GCHandleType.Pinned)
        PlaySoundW(sound, IntPtr.Zero, SND_ASYNC Or SND_MEMORY)
        If hndPlaying.IsAllocated Then hndPlaying.Free()

    End Sub

    Public Shared Sub ClickItem()

        Dim myAssembly As Assembly = Assembly.GetExecutingAssembly()

        ' Same load, pin, play and release sequence as MenuPop, for a different resource.
        Dim str As Stream = myAssembly.GetManifestResourceStream("BillableBuddy.hwandsw.wav")
        Dim sound(CInt(str.Length)) As Byte
        str.Read(sound, 0, CInt(str.Length))
        Dim hndPlaying As GCHandle = hndSound
        hndSound = GCHandle.Alloc(sound, GCHandleType.Pinned)
        PlaySoundW(sound, IntPtr.Zero, SND_ASYNC Or SND_MEMORY)
        If hndPlaying.IsAllocated Then hndPlaying.Free()

    End Sub

End Class
