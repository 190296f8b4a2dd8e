' Fetches the update feed on a worker thread, keeping the channel's link as the download location
' and an item's title as the latest version string. Start launches CheckForUpdatesThread, which
' raises exactly one event: ErrorHappened when the feed can't be opened or parsed, otherwise
' Finished. Both events fire on the worker thread, and DownloadFolder and LatestVersion hold feed
' values only after Finished.
Imports System.Threading
Imports System.Xml
Imports System.Security
Imports System.IO

Namespace TCCentral
Friend Class UpdatesChecker
    Private Const _XmlPath = "ftp://ftp.updates.example/public/products/RSS/tc_central.xml"
    Private _downloadFolder As String = ""
    Private _latestVersion As String = ""

    Friend Event ErrorHappened(ByVal message As String)
    Friend Event Finished()


    Friend ReadOnly Property DownloadFolder() As String
        Get
            Return _downloadFolder
        End Get
    End Property

    Friend ReadOnly Property LatestVersion() As String
        Get
            Return _latestVersion
        End Get
    End Property

    Private Sub CheckForUpdatesThread()

        Dim xml As XmlReader = Nothing
        Try
            xml = XmlReader.Create(My.Settings.UpdatesFeedUrl)
        Catch se As SecurityException
            RaiseEvent ErrorHappened("Security exception when accessing update server.")
            Exit Sub
        Catch fe As FileNotFoundException
            RaiseEvent ErrorHappened("Unable to contact update server.")
            Exit Sub
        Catch ex As Exception
            RaiseEvent ErrorHappened("Error contacting update server.")
            Exit Sub
        End Try

        Using xml
            Try
                If xml.ReadToFollowing("channel") Then
                    While xml.Read
                        If xml.IsStartElement("link") Then
                            ' Only channel-level links reach here, since item contents are
                            ' consumed through the subtree reader; a later channel link overwrites
                            ' an earlier one.
                            _downloadFolder = xml.ReadElementContentAsString()
                        ElseIf xml.IsStartElement("item") Then
                            ' The subtree reader limits the title search to this item, and
                            ' disposing it leaves the outer reader on the item's end tag so the
                            ' outer loop resumes after it; with several items the last title read
                            ' is kept.
                            Using subtree = xml.ReadSubtree()
                                While subtree.Read()
                                    If subtree.IsStartElement("title") Then
                                        _latestVersion = subtree.ReadElementContentAsString()
                                    End If
                                End While
                            End Using
                        End If
                    End While
                End If
            Catch ex As Exception
                RaiseEvent ErrorHappened("Error parsing update feed.")
                Exit Sub
            End Try
        End Using

        RaiseEvent Finished()
    End Sub

    'start the feed thread
    Friend Sub Start()
        ' A new thread is a foreground thread by default, so the process stays alive until the
        ' check ends.
        Dim myThread As New Thread(New ThreadStart(AddressOf Me.CheckForUpdatesThread))
        myThread.Start()
    End Sub

End Class
End Namespace
