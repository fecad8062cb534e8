' Keeps a saved, thread-safe list of delayed smart-home actions and runs each one after its delay.
' An action can switch actuators, move window covers, play an audio message, a playlist or a radio
' stream. Enqueue stores a delayed action under its Id, writes the list to the JSON storage file
' and starts ExecuteTask on the thread pool; actions without a delay run at once and are never
' stored. ExecuteTask waits, runs ExecuteActionBlock, drops the entry and raises TaskExecuted with
' the outcome, while Cancel signals the action's token. LoadQueue re-enqueues the saved actions,
' computing each delay again from its stored due time.
Imports System
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Collections.Generic
Imports System.IO
Imports Newtonsoft.Json


''' <summary>
''' One scheduled action; any mix of its parts may be set, and ExecuteActionBlock runs every part
''' that is not empty, in a fixed order.
''' </summary>
Public Class clSmartHomeAction
    Public Property Id As Guid = Guid.NewGuid()
    Public Property Aktors As List(Of clDalmeRex_Aktor)
    Public Property AktorState As Boolean

    Public Property Fenster As List(Of clFensterParameter)
    Public Property CoverPosition As eCoverPosition

    Public Property AudioMessage As clAudioMessage
    Public Property AudioDevice As String = ""
    Public Property SongList As List(Of clSongInfo)
    Public Property RadioUrl As String = ""
    ''' <summary>
    ''' Delay in seconds; zero or less means run at once without storing. Enqueue turns it into
    ''' ExecuteAt, and LoadQueue recomputes it from ExecuteAt.
    ''' </summary>
    Public Property ExecutionDelay As Long
    Public Property CreatedAt As Date = Date.Now
    ''' <summary>
    ''' Absolute due time, the value that survives a restart; for a delayed action Enqueue
    ''' overwrites it with now plus ExecutionDelay.
    ''' </summary>
    Public Property ExecuteAt As Date = Date.Now
    Public Property Description As String = ""
    Public Property ErrorMessage As String = ""
    ''' <summary>
    ''' Being Friend, Json.NET does not write it by default; Enqueue creates a new source each time
    ''' a delayed action is queued, also after a restart.
    ''' </summary>
    Friend Property Cancellation As CancellationTokenSource
End Class

Public Class clSmartHomeScheduler
    ''' <summary>
    ''' Holds only delayed actions that are not yet finished or cancelled, keyed by Id; every read
    ''' and change happens under _lockObj.
    ''' </summary>
    Private ReadOnly _queue As New Dictionary(Of Guid, clSmartHomeAction)()
    Private ReadOnly _lockObj As New Object()

    ' Event zur GUI-Anzeige, wenn eine Aufgabe tatsächlich ausgeführt wird
    Public Event TaskExecuted(task As clSmartHomeAction, success As Boolean)

    Public Sub Enqueue(action As clSmartHomeAction)
        Try
            If action.ExecutionDelay > 0 Then
                SyncLock _lockObj
                    ' Example: a delay of 90 s enqueued at 12:00:00 gives ExecuteAt 12:01:30,
                    ' which is the value the storage file keeps.
                    action.ExecuteAt = Date.Now.Add(TimeSpan.FromSeconds(action.ExecutionDelay))
                    action.Cancellation = New CancellationTokenSource()
                    ' Indexer assignment instead of Add, so re-enqueueing the same Id (the
                    ' long-delay split in ExecuteTask, or LoadQueue) replaces the entry instead of
                    ' throwing.
                    _queue(action.Id) = action
                    ' SyncLock is re-entrant for the same thread, so SaveQueue can take _lockObj
                    ' again here.
                    SaveQueue()
                End SyncLock

                ' Passing the token means a cancel before the pool starts the work keeps it from
                ' running at all.
                Task.Run(Sub() ExecuteTask(action), action.Cancellation.Token)
            Else
                ' Immediate actions skip the dictionary and the file, so Cancel cannot reach them
                ' and a restart does not bring them back.
                Task.Run(Sub() ExecuteTask(action))
            End If
        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False for an unknown Id, which includes immediate actions and ones that already ran;
    ''' on success the waiting ExecuteTask ends through its TaskCanceledException branch.
    ''' </summary>
    Public Function Cancel(id As Guid) As Boolean
        SyncLock _lockObj
            If _queue.ContainsKey(id) Then
                _queue(id).Cancellation.Cancel()
                _queue.Remove(id)
                SaveQueue()
                Return True
            End If
        End SyncLock
        Return False
    End Function

    Public Sub LoadQueue()
        If Not File.Exists(SmartHomeSchedulerStorage) Then Exit Sub
        Try
            Dim json = File.ReadAllText(SmartHomeSchedulerStorage)
            Dim loaded = JsonConvert.DeserializeObject(Of List(Of clSmartHomeAction))(json)

            For Each t In loaded
                ' Example: an ExecuteAt 10 minutes ahead gives ExecutionDelay 600; an ExecuteAt
                ' already past is not dropped but runs 30 s after loading.
                Dim delay = t.ExecuteAt - Date.Now
                If delay.TotalSeconds > 0 Then
                    t.ExecutionDelay = CLng(delay.TotalSeconds)
                    Enqueue(t)
                Else
                    t.ExecutionDelay = 30 ' kurz warten, dann ausführen
                    Enqueue(t)
                End If
            Next
        Catch ex As Exception
            storeException(ex, $"[Scheduler] Fehler beim Laden der Queue")
        End Try
    End Sub

    Private Sub SaveQueue()
        SyncLock _lockObj
            Try
                ' Writes the whole dictionary each time, so the file mirrors the current set of
                ' pending actions.
                Dim json = JsonConvert.SerializeObject(_queue.Values.ToList(), Formatting.Indented)
                File.WriteAllText(SmartHomeSchedulerStorage, json)
            Catch ex As Exception
                storeException(ex, $"[Scheduler] Fehler beim Speichern der Queue")
            End Try
        End SyncLock
    End Sub

    Public Function GetScheduledTasks() As List(Of clSmartHomeAction)
        SyncLock _lockObj
            Return _queue.Values.ToList()
        End SyncLock
    End Function

    ''' <summary>
    ''' Saves outside the lock and only when something was removed, so a second call for an Id
    ''' already removed by Cancel leaves the file alone.
    ''' </summary>
    Private Sub removeTask(id As Guid)
        Dim saveIt As Boolean = False

        SyncLock _lockObj
            If _queue.ContainsKey(id) Then
                _queue.Remove(id)
                saveIt = True
            End If
        End SyncLock

        If saveIt Then SaveQueue()
    End Sub

    Private Sub ExecuteActionBlock(task As clSmartHomeAction)
        Try

            ' === AKTOREN (auch über mehrere räume möglich)
            If task.Aktors?.Count > 0 Then
                ' A null list makes the ?. comparison Nothing, which If treats as False, so the
                ' loop is skipped.
                For Each ak In task.Aktors
                    ak.setValue(task.AktorState)
                Next
            End If

            ' === FENSTER
            If task.Fenster?.Count > 0 Then
                For Each fe In task.Fenster
                    fe.setCoverPos(task.CoverPosition)
                Next
            End If

            ' === AUDIOMESSAGE
            If task.AudioMessage IsNot Nothing Then
                clsAudioTools.ExecuteAudioMessage($"SmartScheduler", task.AudioMessage)
            End If

            ' === SONGLIST
            If task.SongList IsNot Nothing Then
                ' === AUDIOPLAYER vorbereiten
                If audio_player Is Nothing Then
                    ' The song and radio branches share the one global audio_player: it is created
                    ' on first use, otherwise only switched to this action's device.
                    audio_player = New clsAudioPlayer(task.AudioDevice)
                Else
                    audio_player.setAudioDevice(task.AudioDevice, False)
                End If
                audio_player.Volume = AssistantSpeakerSettings.Volume
                audio_player.SetPlaylist(task.SongList)
            End If

            ' === RADIO
            If Not String.IsNullOrWhiteSpace(task.RadioUrl) Then
                ' === AUDIOPLAYER starten
                If audio_player Is Nothing Then
                    audio_player = New clsAudioPlayer(task.AudioDevice)
                Else
                    audio_player.setAudioDevice(task.AudioDevice, False)
                End If
                audio_player.Volume = AssistantSpeakerSettings.Volume
                audio_player.Play(task.RadioUrl, -1, 0, False, False, False)
                ' === SEND RESULT
                Dim resultMsg As String = If(task.AudioMessage?.Message, "")
                ' Reports at most the first 25 characters of the audio message text: a
                ' 40-character message gives its first 25 characters plus "...", a missing message
                ' just "...".
                modWifiServer.EventOutgoingData($"Scheduler", $"sendGetCmdAsync: {resultMsg.Substring(0, Math.Min(25, resultMsg.Length))}...")

            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it; every outcome is reported through TaskExecuted and
    ''' storeException.
    ''' </summary>
    Private Async Sub ExecuteTask(task As clSmartHomeAction)
        Try
            If task.ExecutionDelay > 0 Then
                ' Task.Delay accepts at most Integer.MaxValue milliseconds (about 24.8 days), so
                ' longer delays are split.
                Dim maxDelayMs As Double = Integer.MaxValue ' in ms
                Dim delayMs As Double = task.ExecutionDelay * 1000.0

                If delayMs > maxDelayMs Then
                    Await Threading.Tasks.Task.Delay(CInt(maxDelayMs), task.Cancellation.Token)
                    ' Example: 3,000,000 s is 3e9 ms, above the limit; after waiting 2,147,483,647
                    ' ms, 2,147,484 s are subtracted and the action is re-enqueued with 852,516 s,
                    ' which also renews its ExecuteAt and token.
                    task.ExecutionDelay -= CLng(maxDelayMs / 1000)
                    Enqueue(task)
                    Exit Sub
                Else
                    Await Threading.Tasks.Task.Delay(TimeSpan.FromSeconds(task.ExecutionDelay), task.Cancellation.Token)
                End If

            End If
            ' Catches a cancel that arrives after the delay has finished but before the action
            ' runs.
            If task.Cancellation IsNot Nothing AndAlso task.Cancellation.IsCancellationRequested Then
                removeTask(task.Id)
                Exit Sub
            End If

            ExecuteActionBlock(task)

            ' Removed before the event is raised, so a handler calling GetScheduledTasks no longer
            ' sees this action.
            removeTask(task.Id)
            RaiseEvent TaskExecuted(task, True)

        Catch ex As TaskCanceledException
            ' Also reached after Cancel, where the entry is already gone and removeTask does
            ' nothing.
            removeTask(task.Id)
            task.ErrorMessage = $"[Scheduler] Aufgabe {task.Description} wurde abgebrochen."
            RaiseEvent TaskExecuted(task, False)
            storeException(ex, task.ErrorMessage)
        Catch ex As Exception
            removeTask(task.Id)
            task.ErrorMessage = $"[Scheduler] Fehler: {ex.Message}"
            RaiseEvent TaskExecuted(task, False)
            storeException(ex, task.ErrorMessage)
        End Try
    End Sub

End Class
