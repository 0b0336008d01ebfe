''' <summary>
''' Checks that FindiPod, with dialogs answered by Dismiss, fills its drive argument with the
''' mounted player's drive, and that the player's name reads back from that drive.
''' </summary>
Public Class FindiPodTests

  Shared Sub New()
    Isolate()
  End Sub

  <Fact>
  Public Sub FindiPodGivesTheRootOfTheMountedPlayer()
    Using player As New MountedPlayer("Found Pod"), replies As Timer = Answer(AddressOf Dismiss)
      Dim drive As String = ""
      Call New SelectiPod().FindiPod(drive)
      Assert.Equal(player.Drive, drive)
      Assert.Equal("Found Pod", iPod.GetiPodName(drive))
    End Using
  End Sub

End Class
