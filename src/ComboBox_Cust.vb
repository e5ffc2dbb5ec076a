''' <summary>
''' Adds a ReadOnly switch to a combo box. When it is on, the box gets a pale yellow background and
''' an empty context menu, cannot be selected, and rejects editing and list-navigation keys.
''' OnKeyDown and OnKeyPress share m_keyHandled: KeyDown flags Backspace, Ctrl+V and Ctrl+X, so that
''' the KeyPress that follows is swallowed. KeyPress itself rejects printable characters. Turning
''' ReadOnly off restores the colour saved when it was turned on.
''' </summary>
Public Class ComboBox_Cust

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_DefaultBackColor = BackColor
    End Sub

    '※コントロールの作成は簡単ですが、コントロールの外観やプロパティ、インポートの実装などの操作では
    'VB.netがサポートしているオーバーライドというメソッドを使用します。
    '親クラスのメソッドの動作を変更するのに使用します。オブジェクト指向とはクラスの再利用です。

#Region "ReadOnly"
    Private m_DefaultBackColor As Color
    Private _ReadOnly As Boolean = False

    <System.ComponentModel.Description("ユーザがコンボボックスを操作できるかどうかを指定します。")> _
    <System.ComponentModel.Category("動作2")> _
    <System.ComponentModel.DefaultValue(False)> _
    Overloads Property [ReadOnly]() As Boolean
        Set(ByVal value As Boolean)
            ' Only a change to read-only keeps the colour, so setting True twice restores the original.
            If value = True AndAlso _ReadOnly = False Then m_DefaultBackColor = BackColor
            _ReadOnly = value
            If value = True Then
                BackColor = Color.FromArgb(255, 255, 192)
                ContextMenu = New ContextMenu

                SetStyle(ControlStyles.Selectable, False)
                SetStyle(ControlStyles.UserMouse, True)
            Else
                BackColor = m_DefaultBackColor
                ContextMenu = Nothing

                SetStyle(ControlStyles.Selectable, True)
                SetStyle(ControlStyles.UserMouse, False)
            End If
        End Set
        Get
            Return _ReadOnly
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Set by OnKeyDown for a key whose following KeyPress must be discarded, and cleared by
    ''' OnKeyPress once it has consumed that press.
    ''' </summary>
    Private m_keyHandled As Boolean

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        'ReadOnlyでない時は通常のデフォルト機能
        If [ReadOnly] = False Then
            MyBase.OnKeyDown(e)
            Exit Sub
        End If

        'ReadOnlyの時はキー操作は不可
        Select Case e.KeyCode
            Case Keys.F4
                e.Handled = True
            Case Keys.Delete
                e.Handled = True
            Case Keys.Back
                ' Backspace is flagged rather than handled here, because its KeyPress is a control
                ' character that the Char.IsControl check in OnKeyPress would otherwise let
                ' through.
                m_keyHandled = True
            Case Keys.Up
                e.Handled = True
            Case Keys.Down
                e.Handled = True
            Case Keys.PageUp
                e.Handled = True
            Case Keys.PageDown
                e.Handled = True
            Case Else
                If e.Control = True Then
                    Select Case e.KeyCode
                        Case Keys.V, Keys.X
                            m_keyHandled = True
                            ' Returns without calling the base, so KeyDown handlers never see
                            ' Ctrl+V or Ctrl+X while the box is read-only.
                            Exit Sub
                    End Select
                End If
                m_keyHandled = False
                MyBase.OnKeyDown(e)
        End Select
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'ReadOnlyでない時は通常のデフォルト機能
        If [ReadOnly] = False Then
            MyBase.OnKeyPress(e)
            Exit Sub
        End If

        If m_keyHandled = True Then
            e.Handled = True
            m_keyHandled = False
            Exit Sub
        End If
        'ReadOnlyの時はキー入力は不可
        If Char.IsControl(e.KeyChar) = False Then
            ' Printable characters are discarded, while unflagged control characters such as Enter
            ' still reach the base handler.
            e.Handled = True
        End If
        m_keyHandled = False
        MyBase.OnKeyPress(e)
    End Sub

End Class
