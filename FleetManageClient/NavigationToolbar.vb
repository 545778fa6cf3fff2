''' <summary>
''' The toolbar of frm_EditBase: record navigation, the record counter and the New, Edit, Save,
''' Delete, Print, Search, Help and Close buttons. A click raises ButtonClick with the button's tag;
''' the form's handler does the work. The XEnabled properties set the buttons' Enabled state.
''' </summary>
Public Class NavigationToolbar
    Inherits System.Windows.Forms.UserControl

    Public Event ButtonClick(ByVal sTag As API.ButtonTag)

    Friend WithEvents bt_First As New Button
    Friend WithEvents bt_Previous As New Button
    Friend WithEvents lbl_Record As New Label
    Friend WithEvents bt_Next As New Button
    Friend WithEvents bt_Last As New Button
    Friend WithEvents bt_New As New Button
    Friend WithEvents bt_Edit As New Button
    Friend WithEvents bt_Save As New Button
    Friend WithEvents bt_Delete As New Button
    Friend WithEvents bt_Print As New Button
    Friend WithEvents bt_Search As New Button
    Friend WithEvents bt_Help As New Button
    Friend WithEvents bt_Close As New Button
    Private ToolTip1 As New ToolTip

    Private m_TotalRec As Integer = 0
    Private m_CurrentRecord As Integer = -1
    Private m_ShowPrint As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.Dock = DockStyle.Top
        Me.Height = 28
        Me.TabStop = False
        ' Without Print the buttons end at 389, inside the narrowest editors (396: garage, filling station);
        ' Print takes room only when shown.
        Dim x As Integer = 2
        AddButton(bt_First, "|<", "Πρώτη εγγραφή", API.ButtonTag.tagFirst, 24, x)
        AddButton(bt_Previous, "<", "Προηγούμενη εγγραφή", API.ButtonTag.tagPrevious, 24, x)
        lbl_Record.Location = New Point(x, 6)
        lbl_Record.Size = New Size(50, 16)
        lbl_Record.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(lbl_Record)
        x += 52
        AddButton(bt_Next, ">", "Επόμενη εγγραφή", API.ButtonTag.tagNext, 24, x)
        AddButton(bt_Last, ">|", "Τελευταία εγγραφή", API.ButtonTag.tagLast, 24, x)
        x += 4
        AddButton(bt_New, "Νέα", "Νέα εγγραφή (F3)", API.ButtonTag.tagNew, 34, x)
        AddButton(bt_Edit, "Διόρθ.", "Διόρθωση (F2)", API.ButtonTag.tagEdit, 36, x)
        AddButton(bt_Save, "Αποθ.", "Αποθήκευση (F10)", API.ButtonTag.tagSave, 36, x)
        AddButton(bt_Delete, "Διαγρ.", "Διαγραφή", API.ButtonTag.tagDelete, 36, x)
        AddButton(bt_Print, "Εκτ.", "Εκτύπωση", API.ButtonTag.tagPrint, 32, x)
        x -= bt_Print.Width + 1
        AddButton(bt_Search, "Αναζ.", "Αναζήτηση (F8)", API.ButtonTag.tagSearch, 34, x)
        AddButton(bt_Help, "?", "Βοήθεια (F1)", API.ButtonTag.tagHelp, 24, x)
        AddButton(bt_Close, "X", "Κλείσιμο (Esc)", API.ButtonTag.tagClose, 24, x)
        bt_Print.Visible = False
        bt_Save.Enabled = False
        ShowRecord()
    End Sub

    ' Places a button at x, keeps its tag and moves x past it.
    Private Sub AddButton(ByVal b As Button, ByVal sText As String, ByVal sTip As String, _
                          ByVal tag As API.ButtonTag, ByVal iWidth As Integer, ByRef x As Integer)
        b.Text = sText
        b.Tag = tag
        b.TabStop = False
        b.Location = New Point(x, 2)
        b.Size = New Size(iWidth, 24)
        ToolTip1.SetToolTip(b, sTip)
        AddHandler b.Click, AddressOf Button_Click
        Me.Controls.Add(b)
        x += iWidth + 1
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ButtonClick(CType(CType(sender, Button).Tag, API.ButtonTag))
    End Sub

    Public Property FirstEnabled() As Boolean
        Get
            Return bt_First.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_First.Enabled = value
        End Set
    End Property

    Public Property PreviousEnabled() As Boolean
        Get
            Return bt_Previous.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Previous.Enabled = value
        End Set
    End Property

    Public Property NextEnabled() As Boolean
        Get
            Return bt_Next.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Next.Enabled = value
        End Set
    End Property

    Public Property LastEnabled() As Boolean
        Get
            Return bt_Last.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Last.Enabled = value
        End Set
    End Property

    Public Property SaveEnabled() As Boolean
        Get
            Return bt_Save.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Save.Enabled = value
        End Set
    End Property

    Public Property EditEnabled() As Boolean
        Get
            Return bt_Edit.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Edit.Enabled = value
        End Set
    End Property

    Public Property DeleteEnabled() As Boolean
        Get
            Return bt_Delete.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Delete.Enabled = value
        End Set
    End Property

    Public Property NewEnabled() As Boolean
        Get
            Return bt_New.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_New.Enabled = value
        End Set
    End Property

    Public Property HelpEnabled() As Boolean
        Get
            Return bt_Help.Enabled
        End Get
        Set(ByVal value As Boolean)
            bt_Help.Enabled = value
        End Set
    End Property

    ''' <summary>Shows or hides the Print button (hidden unless set).</summary>
    Public Property ShowPrint() As Boolean
        Get
            Return m_ShowPrint
        End Get
        Set(ByVal value As Boolean)
            ' Search, Help and Close make room for Print, or close its gap.
            If value <> m_ShowPrint Then
                For Each b As Button In New Button() {bt_Search, bt_Help, bt_Close}
                    b.Left += If(value, 1, -1) * (bt_Print.Width + 1)
                Next
            End If
            m_ShowPrint = value
            bt_Print.Visible = value
        End Set
    End Property

    ''' <summary>Number of records in the form's list.</summary>
    Public Property TotalRec() As Integer
        Get
            Return m_TotalRec
        End Get
        Set(ByVal value As Integer)
            m_TotalRec = value
            ShowRecord()
        End Set
    End Property

    ''' <summary>Zero-based position in the list; -1 for a record that is not in it (a new one).</summary>
    Public Property CurrentRecord() As Integer
        Get
            Return m_CurrentRecord
        End Get
        Set(ByVal value As Integer)
            m_CurrentRecord = value
            ShowRecord()
        End Set
    End Property

    ' Shows "3 / 10", or "- / 10" for a record outside the list.
    Private Sub ShowRecord()
        If m_CurrentRecord < 0 OrElse m_CurrentRecord >= m_TotalRec Then
            lbl_Record.Text = "- / " & m_TotalRec
        Else
            lbl_Record.Text = (m_CurrentRecord + 1) & " / " & m_TotalRec
        End If
    End Sub

End Class
