' Windows Media Player コントロール (AxWMPLib) の代替: 動画は再生せず、黒地に現在のメディアのファイル名を描く。
' クリックで MouseUpEvent を、開けないメディアを渡されると ErrorEvent を発生させる (stubs/ の代替品)。
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace AxWMPLib

    Public Class _WMPOCXEvents_MouseUpEvent
        Public nButton As Short

        Public Sub New(ByVal nButton As Short)
            Me.nButton = nButton
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize, WMPLib.IWMPSettings, WMPLib.IWMPControls, WMPLib.IWMPPlaylist, WMPLib.IWMPError

        Private Class Media
            Implements WMPLib.IWMPMedia
            Private ReadOnly url As String
            Friend Sub New(ByVal url As String)
                Me.url = url
            End Sub
            Public ReadOnly Property sourceURL As String Implements WMPLib.IWMPMedia.sourceURL
                Get
                    Return url
                End Get
            End Property
        End Class

        Private Class ErrorItem
            Implements WMPLib.IWMPErrorItem
            Private ReadOnly code As Integer
            Friend Sub New(ByVal code As Integer)
                Me.code = code
            End Sub
            Public ReadOnly Property errorCode As Integer Implements WMPLib.IWMPErrorItem.errorCode
                Get
                    Return code
                End Get
            End Property
        End Class

        'ファイルが開けない場合のエラーコード (HRESULT_FROM_WIN32(ERROR_FILE_NOT_FOUND))
        Private Const FILE_OPEN_ERROR As Integer = &H80070002

        Private current As WMPLib.IWMPMedia
        Private ReadOnly errors As New List(Of WMPLib.IWMPErrorItem)

        Public Event ErrorEvent As EventHandler
        Public Event MouseUpEvent(ByVal sender As Object, ByVal e As _WMPOCXEvents_MouseUpEvent)

        Public Sub New()
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>
        ''' This is a plain property here; in the real ActiveX wrapper, OcxState carries the
        ''' control's saved designer state.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property Ctlenabled As Boolean
        Public Property enableContextMenu As Boolean
        Public Property stretchToFit As Boolean
        Public Property uiMode As String
        Public Property autoStart As Boolean Implements WMPLib.IWMPSettings.autoStart
        Public Property enableErrorDialogs As Boolean Implements WMPLib.IWMPSettings.enableErrorDialogs

        ''' <summary>
        ''' The body is empty here; the real setMode changes play modes such as loop or shuffle.
        ''' </summary>
        Public Sub setMode(ByVal bstrMode As String, ByVal varfMode As Boolean) Implements WMPLib.IWMPSettings.setMode
        End Sub

        Public ReadOnly Property settings As WMPLib.IWMPSettings
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Ctlcontrols As WMPLib.IWMPControls
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property currentPlaylist As WMPLib.IWMPPlaylist
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property [Error] As WMPLib.IWMPError
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property errorCount As Integer Implements WMPLib.IWMPError.errorCount
            Get
                Return errors.Count
            End Get
        End Property

        Public ReadOnly Property Item(ByVal dwIndex As Integer) As WMPLib.IWMPErrorItem Implements WMPLib.IWMPError.Item
            Get
                Return errors(dwIndex)
            End Get
        End Property

        Public Function newMedia(ByVal bstrURL As String) As WMPLib.IWMPMedia
            Return New Media(bstrURL)
        End Function

        '設定されたメディアを開けなければ、再生準備の後で ErrorEvent を発生させる
        Public Property currentMedia As WMPLib.IWMPMedia
            Get
                Return current
            End Get
            Set(ByVal value As WMPLib.IWMPMedia)
                ' Setting media here only paints the file name and checks that the file opens. The
                ' real control loads the media and, with autoStart set, starts playing it.
                current = value
                Me.Invalidate()
                If value Is Nothing Then Exit Property
                Try
                    File.OpenRead(value.sourceURL).Dispose()
                Catch
                    errors.Add(New ErrorItem(FILE_OPEN_ERROR))
                    Me.BeginInvoke(New MethodInvoker(Sub() RaiseEvent ErrorEvent(Me, EventArgs.Empty)))
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Does nothing here; the real Ctlcontrols.stop halts playback.
        ''' </summary>
        Public Sub [stop]() Implements WMPLib.IWMPControls.stop
        End Sub

        ''' <summary>
        ''' Empty here; the real clear removes every item from the current playlist.
        ''' </summary>
        Public Sub clear() Implements WMPLib.IWMPPlaylist.clear
        End Sub

        Public Sub close()
            Me.currentMedia = Nothing
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If current Is Nothing Then Exit Sub
            Using b As New SolidBrush(Me.ForeColor)
                Dim f As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                e.Graphics.DrawString(Path.GetFileName(current.sourceURL), Me.Font, b, Me.ClientRectangle, f)
            End Using
        End Sub

        '左ボタン 1、右ボタン 2、中ボタン 4
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim button As Short = If(e.Button = MouseButtons.Left, 1S, If(e.Button = MouseButtons.Right, 2S, 4S))
            RaiseEvent MouseUpEvent(Me, New _WMPOCXEvents_MouseUpEvent(button))
        End Sub

    End Class

End Namespace
