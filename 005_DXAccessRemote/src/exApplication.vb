' Owns a source and a destination database connection and relays transfer progress to the user
' interface through events. The constructor picks Access as the source and SQL Server as the
' destination. SetExchangeOption can later replace both, disposing the old ones and pointing each
' new connection's Parent back at this instance. The Friend set methods and DisableProgress only
' raise the matching public event, so listeners receive table counts, upload totals, progress and
' completion. IsReadyForTransform gates a transfer on both connections, and Dispose releases them.
Imports DI5_CaptionBar.frmCaptionBar
Imports DI5_MessageBox.frmMessage
Imports DI5_DB

Public Class exApplication
    Implements IDisposable

    Public Event StartTables(ByVal iTotal As Integer) 'Total of table(s)
    Public Event NotifyTables(ByVal iCurrent As Integer) 'Current table(s)
    Public Event StartUpload(ByVal iTotal As Integer)

    Public Event TransformComplete()
    Public Event NotifyProgress(ByVal iCurrent As Long)

    Public Event DisableProgressbar()

    Private moSource As dbConnect
    Public ReadOnly Property Source() As dbConnect
        Get
            Return moSource
        End Get

    End Property
    Private moDestination As dbConnect
    Public ReadOnly Property Destination() As dbConnect
        Get
            Return moDestination
        End Get
    End Property


    Sub New()
        SetExchangeOption(ServerType.ACCESS, ServerType.Microsoft_SQL_Server)
    End Sub

    ''' <summary>
    ''' Any existing connections are disposed before they are replaced. The engine for each side
    ''' comes from dbConnect.CreateObject, and each new object gets this instance as its Parent.
    ''' </summary>
    Public Sub SetExchangeOption(ByVal eSource As ServerType, ByVal eDestination As ServerType)
        If moSource IsNot Nothing Then moSource.Dispose()
        If moDestination IsNot Nothing Then moDestination.Dispose()
        moSource = dbConnect.CreateObject(eSource)
        moDestination = dbConnect.CreateObject(eDestination)
        moSource.Parent = Me
        moDestination.Parent = Me

    End Sub

    Friend Sub setTransformComplete()
        RaiseEvent TransformComplete()
    End Sub

    Friend Sub setNotifyProgress(ByVal iCurrent As Long)
        RaiseEvent NotifyProgress(iCurrent)
    End Sub
    Friend Sub setStartTables(ByVal iTotal As Integer)
        RaiseEvent StartTables(iTotal)
    End Sub
    Friend Sub setNotifyTables(ByVal iCurrent As Integer)
        RaiseEvent NotifyTables(iCurrent)
    End Sub
    Friend Sub setStartUpload(ByVal iTotal As Integer)
        RaiseEvent StartUpload(iTotal)
    End Sub

    Friend Sub DisableProgress()
        RaiseEvent DisableProgressbar()
    End Sub


    ''' <summary>
    ''' Checks the source before the destination and stops at the first failure, so at most one
    ''' error message is shown. Returns True only when both connections report ready.
    ''' </summary>
    Friend Function IsReadyForTransform() As Boolean

        If Not moSource.isReady Then
            ShowMsg(MessageStrings.Invalid_User, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            Return False
        End If

        If Not moDestination.isReady Then
            ShowMsg(MessageStrings.Overwrite_Destination_File, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            Return False
        End If

        Return True

    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Both connections are released before this object is marked as disposed.
        moSource.Dispose()
        moDestination.Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
