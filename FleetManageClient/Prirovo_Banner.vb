' Shows a company news message as a ticker that types itself into a rich text box one character at
' a time, and fetches the message text from an XML file on a server each time a timer fires. The
' fetch runs on thread th (Get_Read_News), which starts a new scroll thread n_t (Scroll_News) only
' when the text has changed. The scroll thread asks the UI thread, through Invoke, to parse inline
' style markers into the CSS table and then to append each character with that table's formatting.
' Both threads share News_Str, Scrol_Text, CSS and Text_Position, and the timer is stopped during
' a fetch and restarted afterwards. Stopping and restarting the ticker from the context menu, a
' drag, a resize or the end of a pass all go through Control_BannerScroll, which replaces n_t with
' a new thread.
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Net.Cache
Imports System.Threading
Public Class Prirovo_Banner
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Scroll thread; stop and start replace it with a new Thread each time, since a thread object
    ''' can be started only once.
    ''' </summary>
    Public n_t As New System.Threading.Thread(AddressOf Scroll_News)
    ''' <summary>
    ''' Fetch thread; Download_News_PerHour replaces it on each timer tick.
    ''' </summary>
    Public th As New System.Threading.Thread(AddressOf Get_Read_News)
    Dim Visit_URL As String = ""
    Dim News_Str As String = ""
    Dim Temp_News_Str As String = ""
    Dim pApplication_Folder As String = ""
    ''' <summary>
    ''' When True, UI updates from the worker threads are skipped, and the fetch thread destroys the
    ''' handle instead of restarting the timer.
    ''' </summary>
    Dim Start_Disposing As Boolean
    Dim pRemotePath As String = ""
    ''' <summary>
    ''' Either "Running" or "Stopped"; the restart paths check it so that a ticker stopped from the
    ''' menu is not restarted by a resize or drag.
    ''' </summary>
    Dim pScroll_State As String = "Running"
    Dim pLabel_Value As String = ""
    Dim Cursor_Type As Cursor


#Region "Change Cursor Prop. On Main Form"
    ''' <summary>
    ''' Only an objName of "Cursor" does anything: the cursor is parked in Cursor_Type and applied
    ''' on the UI thread through Invoke, which blocks the caller until it is set; any error is
    ''' ignored.
    ''' </summary>
    Private Sub Set_Cursor_PropertyValue(ByVal objName As String, ByVal oCursor_Type As Cursor, Optional ByVal oStBar_List As String = "", Optional ByVal oParamName As String = "")
        Try
            If objName = "Cursor" Then
                Cursor_Type = oCursor_Type
                Me.Invoke(New MethodInvoker(AddressOf SetCursorValue))
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetCursorValue()
        Me.Cursor = Cursor_Type
    End Sub
#End Region
#Region "ThreadSafe Value for Label"
    ''' <summary>
    ''' Runs Set_Value_lbl_News on the UI thread with Invoke, so the scroll thread waits until each
    ''' character is drawn before it sleeps; errors, such as a handle that is gone, are swallowed.
    ''' </summary>
    Private Sub Set_ThreadSafe_Value()
        Try
            If Start_Disposing = False Then
                Me.Invoke(New MethodInvoker(AddressOf Set_Value_lbl_News))
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Appends the character at the 1-based Text_Position, formatted from the CSS row whose start
    ''' column equals that position. The found range is kept in URLText_Position_Start/End across
    ''' calls, so the following characters keep the style. For a row with start 4 and length 3,
    ''' positions 4, 5 and 6 are styled, and position 7 falls through to black regular text on
    ''' white.
    ''' </summary>
    Private Sub Set_Value_lbl_News()
        If Start_Disposing = False Then
            For i = 0 To CSS.GetUpperBound(0)
                If CSS(i, 0) = Text_Position Then
                    URLText_Position_Start = CSS(i, 0)
                    URLText_Position_End = CInt(CSS(i, 0)) + CInt(CSS(i, 1))
                    Current_CSS = i
                    Exit For
                End If
            Next i
            If Text_Position >= URLText_Position_Start And Text_Position < URLText_Position_End Then
                ' Position 0 or an empty box means a fresh pass, so the box is reset to
                ' pLabel_Value (empty, then the padding spaces) rather than appended to.
                If Text_Position = 0 Or RichTextBox1.Text = "" Then
                    RichTextBox1.Text = pLabel_Value
                Else
                    Try
                        ' Column 3 holds a signed ARGB integer as text; a bad value leaves the
                        ' previous colour.
                        RichTextBox1.SelectionColor = System.Drawing.Color.FromArgb(CSS(Current_CSS, 3))
                    Catch ex As Exception
                    End Try
                    ' Column 2 holds up to three style letters (B, U, I); any other letter maps to
                    ' Regular, which is zero, so it adds nothing to the Or.
                    If CSS(Current_CSS, 2) Is Nothing = False Then
                        If CSS(Current_CSS, 2).Length = 1 Then
                            Try
                                If CSS(Current_CSS, 2) = "U" Then
                                    RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Underline)
                                ElseIf CSS(Current_CSS, 2) = "B" Then
                                    RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                                ElseIf CSS(Current_CSS, 2) = "I" Then
                                    RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Italic)
                                End If
                            Catch ex As Exception
                            End Try
                        ElseIf CSS(Current_CSS, 2).Length = 2 Then
                            Try
                                Dim seChar_A_F_S As FontStyle = Nothing
                                Dim seChar_O_F_S As FontStyle = Nothing


                                seChar_A_F_S = IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "B", FontStyle.Bold, IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "U", FontStyle.Underline, IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "I", FontStyle.Italic, FontStyle.Regular)))
                                seChar_O_F_S = IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "B", FontStyle.Bold, IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "U", FontStyle.Underline, IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "I", FontStyle.Italic, FontStyle.Regular)))
                                RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, seChar_A_F_S Or seChar_O_F_S)
                            Catch ex As Exception
                            End Try
                        ElseIf CSS(Current_CSS, 2).Length = 3 Then
                            Try
                                Dim seChar_A_F_S As FontStyle = Nothing
                                Dim seChar_O_F_S As FontStyle = Nothing
                                Dim seChar_N_F_S As FontStyle = Nothing


                                seChar_A_F_S = IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "B", FontStyle.Bold, IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "U", FontStyle.Underline, IIf(Mid(CSS(Current_CSS, 2), 1, 1) = "I", FontStyle.Italic, FontStyle.Regular)))
                                seChar_O_F_S = IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "B", FontStyle.Bold, IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "U", FontStyle.Underline, IIf(Mid(CSS(Current_CSS, 2), 2, 1) = "I", FontStyle.Italic, FontStyle.Regular)))
                                seChar_N_F_S = IIf(Mid(CSS(Current_CSS, 2), 3, 1) = "B", FontStyle.Bold, IIf(Mid(CSS(Current_CSS, 2), 3, 1) = "U", FontStyle.Underline, IIf(Mid(CSS(Current_CSS, 2), 3, 1) = "I", FontStyle.Italic, FontStyle.Regular)))
                                RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, seChar_A_F_S Or seChar_O_F_S Or seChar_N_F_S)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' Column 5 is the optional background ARGB taken from a Paint. prefix.
                    If CSS(Current_CSS, 5) <> "" Then
                        Try
                            RichTextBox1.SelectionBackColor = Color.FromArgb(CSS(Current_CSS, 5))
                        Catch ex As Exception
                        End Try
                    End If
                    ' The selection formatting set above applies at the caret, so the appended
                    ' character takes it.
                    RichTextBox1.AppendText(Mid(Scrol_Text, Text_Position, 1))
                End If
            Else
                ' Outside any styled range the range is cleared, so the next styled start must be
                ' found again by the loop above.
                URLText_Position_Start = 0
                URLText_Position_End = 0
                Current_CSS = 0
                If Text_Position = 0 Or RichTextBox1.Text = "" Then
                    RichTextBox1.Text = pLabel_Value
                Else
                    RichTextBox1.SelectionColor = System.Drawing.Color.Black
                    RichTextBox1.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                    RichTextBox1.SelectionBackColor = System.Drawing.Color.White
                    RichTextBox1.AppendText(Mid(Scrol_Text, Text_Position, 1))
                End If
            End If
        End If

    End Sub
#End Region
#Region "Prepare Message For Scrolling"
    ''' <summary>
    ''' Set by Prepare_Message from the last link marker, or by Scroll_News from the first "www"
    ''' word.
    ''' </summary>
    Dim pURL_Link As String = ""
    Dim URLText_Position_Start As Integer
    Dim URLText_Position_End As Integer
    Dim Text_Position As Integer
    Dim Scrol_Text As String = ""
    ''' <summary>
    ''' One row per inline marker: 0 start position in the plain text, 1 length of the shown text, 2
    ''' style letters, 3 text ARGB, 4 link target, 5 background ARGB.
    ''' </summary>
    Dim CSS(50, 5) As String
    Dim Current_CSS As Integer
    ''' <summary>
    ''' Turns the markup in News_Str into plain text in Scrol_Text and fills the CSS table. A marker
    ''' runs from "\{" to "}/"; its body is style letters before "Color.&lt;argb&gt;:text", or
    ''' "style:text", or "Links:text:target", with an optional "Paint.&lt;argb&gt;#" prefix. For
    ''' example, "Hi \{BColor.-65536:Red}/ ok" gives Scrol_Text "Hi Red ok" and row 0 = start 4,
    ''' length 3, style "B", colour "-65536".
    ''' </summary>
    Private Sub Prepare_Message()

        Dim stpos As Integer
        Dim scrl_Text_Temp As String = ""
        Dim scrl_Temp_CSS As String = ""
        Dim use_lin_ex As String = ""

        Scrol_Text = News_Str
        pURL_Link = ""
        Dim Main_CSS_Spl As String() = Split(Scrol_Text, "\{")
        If Main_CSS_Spl.GetUpperBound(0) > 0 Then
            ' One row per "\{", so the table bounds match the marker count; with no markers the
            ' table is reset to its default size below.
            ReDim CSS(Main_CSS_Spl.GetUpperBound(0) - 1, 5)

            scrl_Text_Temp = Scrol_Text
            ' The first pass works on a copy with every "}/" removed, so each recorded start is
            ' the 1-based index of the shown text once all earlier markers are stripped.
            scrl_Text_Temp = scrl_Text_Temp.Replace("}/", "")

            While InStr(scrl_Text_Temp, "\{") > 0
                CSS(stpos, 0) = InStr(scrl_Text_Temp, "\{")
                If InStr(Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "\{"), InStr(scrl_Text_Temp, ":")), "Links") > 0 Then
                    ' Skipping 8 characters passes over "\{Links:", leaving the shown text up to
                    ' its next colon.
                    use_lin_ex = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "\{") + 8)
                    use_lin_ex = Mid(use_lin_ex, 1, InStr(use_lin_ex, ":") - 1)
                    scrl_Temp_CSS = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "\{"))
                    ' A link marker runs to the first space after it, or to the end of the text,
                    ' so a link target cannot contain a space.
                    If InStr(scrl_Temp_CSS, " ") > 0 Then
                        scrl_Temp_CSS = Mid(scrl_Temp_CSS, 1, InStr(scrl_Temp_CSS, " ") - 1)
                    End If
                    scrl_Text_Temp = scrl_Text_Temp.Replace(scrl_Temp_CSS, use_lin_ex)
                Else
                    ' For other markers everything from "\{" through the first colon is cut out,
                    ' leaving the shown text at the recorded position.
                    use_lin_ex = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "\{"))
                    scrl_Temp_CSS = Mid(use_lin_ex, InStr(use_lin_ex, "\{"), InStr(use_lin_ex, ":"))
                    scrl_Text_Temp = scrl_Text_Temp.Remove(scrl_Text_Temp.IndexOf(scrl_Temp_CSS), Len(scrl_Temp_CSS))
                End If
                stpos += 1
            End While
            Dim CSS_Arr_Temp_SPL As String()
            ' The second pass reads each marker body from its split piece up to "}/" and replaces
            ' the whole marker in Scrol_Text with its shown text, in the same order as the first
            ' pass so row i-1 matches.
            For i = 1 To Main_CSS_Spl.GetUpperBound(0)
                scrl_Text_Temp = Mid(Main_CSS_Spl(i), 1)
                scrl_Text_Temp = Mid(scrl_Text_Temp, 1, InStr(scrl_Text_Temp, "}/") - 1)
                If scrl_Text_Temp.StartsWith("Paint.") = True Then
                    ' Takes the text between "Paint." and "#" as the background, then drops the
                    ' prefix; scrl_Temp_CSS keeps the prefix so the full marker can be rebuilt for
                    ' the Replace below.
                    CSS(i - 1, 5) = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "Paint.") + 6, InStr(Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "Paint.") + 6), "#") - 1)
                    scrl_Temp_CSS = Mid(scrl_Text_Temp, 1, InStr(scrl_Text_Temp, "#"))
                    scrl_Text_Temp = scrl_Text_Temp.Replace(scrl_Temp_CSS, "")
                Else
                    scrl_Temp_CSS = ""
                End If

                ' Bodies not starting with L or C begin with style letters, which end at "Color"
                ' when a colour follows, otherwise at the first colon.
                If scrl_Text_Temp.StartsWith("L") = False And scrl_Text_Temp.StartsWith("C") = False Then
                    If InStr(scrl_Text_Temp, "Color") > 0 Then
                        CSS(i - 1, 2) = Mid(scrl_Text_Temp, 1, InStr(scrl_Text_Temp, "C") - 1)
                        scrl_Text_Temp = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, "C"))
                    Else
                        CSS(i - 1, 2) = Mid(scrl_Text_Temp, 1, InStr(scrl_Text_Temp, ":") - 1)
                        scrl_Text_Temp = Mid(scrl_Text_Temp, InStr(scrl_Text_Temp, ":") + 1)
                    End If
                End If
                CSS_Arr_Temp_SPL = Split(scrl_Text_Temp, ":")
                If CSS_Arr_Temp_SPL.GetUpperBound(0) > 0 Then
                    If Mid(CSS_Arr_Temp_SPL(0), 1, 5) = "Color" Then
                        CSS(i - 1, 1) = CSS_Arr_Temp_SPL(1).Length
                        ' Mid from 7 skips "Color." to leave the ARGB number.
                        CSS(i - 1, 3) = Mid(CSS_Arr_Temp_SPL(0), 7)
                        Scrol_Text = Scrol_Text.Replace("\{" + scrl_Temp_CSS + CSS(i - 1, 2) + scrl_Text_Temp + "}/", CSS_Arr_Temp_SPL(1))
                    ElseIf Mid(CSS_Arr_Temp_SPL(0), 1, 5) = "Links" Then
                        ' Links always get underline and a fixed colour value.
                        CSS(i - 1, 2) = "U"
                        CSS(i - 1, 3) = "-16776961"
                        CSS(i - 1, 1) = CSS_Arr_Temp_SPL(1).Length
                        CSS(i - 1, 4) = CSS_Arr_Temp_SPL(2)
                        If CSS_Arr_Temp_SPL.GetUpperBound(0) > 2 Then
                            CSS(i - 1, 4) = CSS(i - 1, 4) + ":" + CSS_Arr_Temp_SPL(3)
                        End If
                        ' Each link overwrites pURL_Link, so only the last link in the message is
                        ' kept.
                        pURL_Link = CSS(i - 1, 4)
                        Scrol_Text = Scrol_Text.Replace("\{" + scrl_Temp_CSS + scrl_Text_Temp + "}/", CSS_Arr_Temp_SPL(1))
                    End If
                Else
                    ' A style marker without colour: the whole remainder is the shown text.
                    CSS(i - 1, 1) = scrl_Text_Temp.Length
                    Scrol_Text = Scrol_Text.Replace("\{" + scrl_Temp_CSS + CSS(i - 1, 2) + ":" + scrl_Text_Temp + "}/", scrl_Text_Temp)
                End If
            Next
        Else
            ReDim CSS(50, 5)
        End If
    End Sub
#End Region
#Region "Scroll News In RichText"
    ''' <summary>
    ''' Body of n_t: prepares the message, rebuilds the context menu, then appends one character
    ''' every 110 ms. After one full pass and a trailing pause, it restarts itself through
    ''' Restart_Scrolling. A 100-character message with 200 padding characters takes about 11 s plus
    ''' 22 s.
    ''' </summary>
    Private Sub Scroll_News()
        Dim i As Integer
        Dim strNews_ArrList As String = News_Str
        Dim k As Integer
        ' Parsed as (th.ThreadState = Stopped) = False. A fetch still running is aborted, which
        ' can skip the timer restart at the end of Get_Read_News, so the timer is started here
        ' instead, asynchronously.
        If th.ThreadState = Threading.ThreadState.Stopped = False Then
            th.Abort()
            th.Join()
            If Start_Disposing = False Then Me.BeginInvoke(New MethodInvoker(AddressOf Start_Timer))
        End If
        Try
            ' Parsing runs on the UI thread, the same thread as Set_Value_lbl_News, so the two
            ' never interleave over the CSS table.
            Me.Invoke(New MethodInvoker(AddressOf Prepare_Message))
        Catch ex As Exception
        End Try

        ' Each carriage return becomes a run of spaces about one third of the box width in pixels;
        ' for example, 600 pixels gives 200 spaces.
        Scrol_Text = Scrol_Text.Replace(vbCr, Space(RichTextBox1.Width / 3))
        strNews_ArrList = Scrol_Text
        Try
            ' A link from the markup wins; otherwise the first word starting with "www", up to the
            ' next space or the end, becomes the visit target.
            If pURL_Link <> "" Then
                Visit_URL = pURL_Link
            Else
                If InStr(strNews_ArrList, "www") > 0 Then
                    If InStr(Mid(strNews_ArrList, InStr(strNews_ArrList, "www")), " ") > 0 Then
                        Visit_URL = Mid(Mid(strNews_ArrList, InStr(strNews_ArrList, "www")), 1, InStr(Mid(strNews_ArrList, InStr(strNews_ArrList, "www")), " ") - 1)
                    Else
                        Visit_URL = Mid(strNews_ArrList, InStr(strNews_ArrList, "www"))
                    End If
                    pURL_Link = Visit_URL
                Else
                    Visit_URL = ""
                End If
            End If
            ' The visit item is offered only when a target was found; the stop item is always
            ' present.
            If Visit_URL <> "" Then
                If Me.ContxtMenu_Banner.MenuItems.Count > 0 Then
                    Me.ContxtMenu_Banner.MenuItems.Clear()
                End If
                Me.ContxtMenu_Banner.MenuItems.Add("Διακοπή Κύλισης", New System.EventHandler(AddressOf Control_BannerScroll))
                Me.ContxtMenu_Banner.MenuItems.Add("Επίσκεψη Δικτυακού Τόπου", New System.EventHandler(AddressOf Control_BannerScroll))
            Else
                If Me.ContxtMenu_Banner.MenuItems.Count > 0 Then
                    Me.ContxtMenu_Banner.MenuItems.Clear()
                End If
                Me.ContxtMenu_Banner.MenuItems.Add("Διακοπή Κύλισης", New System.EventHandler(AddressOf Control_BannerScroll))
            End If
            ' These two calls rely on the reset branch of Set_Value_lbl_News: the first empties
            ' the box and the second fills it with padding spaces, whose count is read back as k.
            pLabel_Value = ""
            Set_ThreadSafe_Value()
            pLabel_Value = Space(RichTextBox1.Width / 3)
            Set_ThreadSafe_Value()
            Me.Invoke(New MethodInvoker(AddressOf Set_lbl_len))
            k = Text_Len
            Times_Rotated = 0
            ' At the end i is reset to 0 so the For continues; Times_Rotated flags that a pass
            ' finished, and the next iteration restarts the ticker instead of looping on.
            For i = 1 To strNews_ArrList.Length
                If Times_Rotated = 1 Then
                    Times_Rotated = 0
                    Me.Invoke(New MethodInvoker(AddressOf Restart_Scrolling))
                    Exit Sub
                End If
                Text_Position = i
                Set_ThreadSafe_Value()
                Thread.Sleep(110)
                If i = strNews_ArrList.Length Then
                    i = 0
                    Times_Rotated = Times_Rotated + 1
                    ' A trailing pause of k ticks; Text_Position still holds the last index, so
                    ' each call repeats that final character.
                    For j As Integer = 1 To k
                        Set_ThreadSafe_Value()
                        Thread.Sleep(110)
                    Next j
                End If


            Next
        Catch ex As Exception
        Finally
        End Try
    End Sub
    Dim Times_Rotated As Integer
    ''' <summary>
    ''' Restarts through the same stop-then-start path as the context menu, using a throwaway Label
    ''' whose Text matches the menu captions because Control_BannerScroll dispatches on sender.text.
    ''' Nothing happens if n_t was never started or scrolling is stopped.
    ''' </summary>
    Private Sub Restart_Scrolling()
        Dim objCtlBtn As New Label
        If n_t.ThreadState = Threading.ThreadState.Unstarted = False Then
            If pScroll_State = "Stopped" = False Then
                objCtlBtn.Text = "Διακοπή Κύλισης"
                Control_BannerScroll(objCtlBtn, Nothing)
                objCtlBtn.Text = "Έναρξη Κύλισης"
                Control_BannerScroll(objCtlBtn, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads TextLength on the UI thread for Scroll_News.
    ''' </summary>
    Private Sub Set_lbl_len()
        Text_Len = RichTextBox1.TextLength
    End Sub
    Dim Text_Len As Integer
#End Region
#Region "Stop - Start News Scrolling"
    ''' <summary>
    ''' Dispatches on the late-bound Text of sender, so menu items and the Labels built by the
    ''' restart paths both work. The stop caption aborts and joins n_t and swaps in the start item.
    ''' The start caption clears the box, resets Text_Position to 0 so the first update refills the
    ''' padding, and starts a new n_t. Any other caption opens Visit_URL, and errors are shown in a
    ''' message box.
    ''' </summary>
    Private Sub Control_BannerScroll(ByVal sender As Object, ByVal s As System.EventArgs)
        Try
            If sender.text = "Διακοπή Κύλισης" Then
                n_t.Abort()
                n_t.Join()
                pScroll_State = "Stopped"
                If Visit_URL <> "" Then
                    ContxtMenu_Banner.MenuItems.Clear()
                    ContxtMenu_Banner.MenuItems.Add("Έναρξη Κύλισης", New System.EventHandler(AddressOf Control_BannerScroll))
                    ContxtMenu_Banner.MenuItems.Add("Επίσκεψη Δικτυακού Τόπου", New System.EventHandler(AddressOf Control_BannerScroll))
                Else
                    ContxtMenu_Banner.MenuItems.Clear()
                    ContxtMenu_Banner.MenuItems.Add("Έναρξη Κύλισης", New System.EventHandler(AddressOf Control_BannerScroll))
                End If
            ElseIf sender.text = "Έναρξη Κύλισης" Then
                RichTextBox1.Text = ""
                Text_Position = 0
                pScroll_State = "Running"
                n_t = New System.Threading.Thread(AddressOf Scroll_News)
                n_t.Start()
                ContxtMenu_Banner.MenuItems.Clear()
                ContxtMenu_Banner.MenuItems.Add("Διακοπή Κύλισης", New System.EventHandler(AddressOf Control_BannerScroll))
            Else
                ' The target is opened only when Get_Web_Link accepts it as http or https; the
                ' process handle is released at once.
                Dim sWeb_Link As String = Get_Web_Link(Visit_URL)
                If sWeb_Link <> "" Then
                    Dim p As Process = System.Diagnostics.Process.Start(sWeb_Link)
                    If p IsNot Nothing Then p.Dispose()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα ελέγχου κύλισης." & vbCrLf & "[" & ex.Message & "]")
        End Try

    End Sub
#End Region
#Region "Read and News and Start New Thread"
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Download_News_PerHour()
    End Sub
    ''' <summary>
    ''' Stops the timer so no tick can start a second fetch; Get_Read_News restarts it when done.
    ''' </summary>
    Public Sub Download_News_PerHour()
        Timer1.Stop()
        th = New System.Threading.Thread(AddressOf Get_Read_News)
        th.Start()
    End Sub
    ''' <summary>
    ''' Downloads the news file and reads the text, then restarts the scroll thread only if the text
    ''' changed, so an unchanged message keeps scrolling undisturbed.
    ''' </summary>
    Public Sub Get_Read_News()
        Dim wc As New WebClient
        Try
            If System.IO.Directory.Exists(Application.StartupPath + "\1032") = False Then
                MkDir(Application.StartupPath + "\1032")
            End If
            ' The no-cache policy makes each tick reach the server instead of a cached copy.
            wc.CachePolicy = New HttpRequestCachePolicy(HttpRequestCacheLevel.NoCacheNoStore)
            wc.DownloadFile(pRemotePath + "/" + pApplication_Folder + "/Prirovo_News/Company_News.xml", Application.StartupPath + "\1032\Company_News.xml")
            Dim xmlDoc As New System.Xml.XmlDocument
            ' With no resolver, the loader does not fetch external entities or DTDs.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(Application.StartupPath + "\1032\Company_News.xml")
            ' Prefers the first infos_Styled node; if that node lacks a name attribute, or none
            ' exists, the first infos node is used. The name must contain "COMPANY NEWS", and the
            ' text is the inner text of the node's first child. A missing node throws and goes to
            ' the catch.
            Dim nodes As System.Xml.XmlNodeList = xmlDoc.SelectNodes("/update/infos_Styled")
            If nodes.Count > 0 Then
                If nodes(0).Attributes.GetNamedItem("name") Is Nothing = False Then
                    If InStr(nodes(0).Attributes.GetNamedItem("name").Value, "COMPANY NEWS") > 0 Then
                        Temp_News_Str = nodes(0).ChildNodes.Item(0).InnerText
                    End If
                Else
                    nodes = xmlDoc.SelectNodes("/update/infos")
                    If nodes(0).Attributes.GetNamedItem("name") Is Nothing = False Then
                        If InStr(nodes(0).Attributes.GetNamedItem("name").Value, "COMPANY NEWS") > 0 Then
                            Temp_News_Str = nodes(0).ChildNodes.Item(0).InnerText
                        End If
                    End If
                End If
            Else
                nodes = xmlDoc.SelectNodes("/update/infos")
                If nodes(0).Attributes.GetNamedItem("name") Is Nothing = False Then
                    If InStr(nodes(0).Attributes.GetNamedItem("name").Value, "COMPANY NEWS") > 0 Then
                        Temp_News_Str = nodes(0).ChildNodes.Item(0).InnerText + " "
                    End If
                End If
            End If
            ' Deleted only after a successful parse; a failure leaves the file in place.
            System.IO.File.Delete(Application.StartupPath + "\1032\Company_News.xml")
        Catch ex As Exception
            ' With no message yet, the date and an error line are scrolled (one for a 404, another
            ' for any other failure); with a message, the current text is kept, so nothing
            ' restarts.
            If News_Str = "" Then
                If InStr(ex.Message, "(404) Not Found") > 0 Then
                    Temp_News_Str = Now.Date & "   - Αδύνατη Ανάγνωση ενημερωτικού αρχείου με 'Νέα Εταιρείας' - "
                Else
                    Temp_News_Str = Now.Date & "   - Αδύνατη Σύνδεση με Διαδίκτυο για έλεγχο 'Νέα Εταιρείας' - "
                End If
            Else
                Temp_News_Str = News_Str
            End If
        End Try
        If Start_Disposing = False Then
            Try
                If News_Str <> Temp_News_Str Then
                    ' A running or sleeping scroll thread is aborted and waited for before
                    ' News_Str is replaced and a new scroll thread reads it.
                    If n_t.ThreadState = Threading.ThreadState.Running = True Or n_t.ThreadState = Threading.ThreadState.WaitSleepJoin = True Then
                        n_t.Abort()
                        n_t.Join()
                        n_t.Interrupt()
                        pScroll_State = "Stopped"
                    End If
                    News_Str = Temp_News_Str
                    n_t = New System.Threading.Thread(AddressOf Scroll_News)
                    n_t.Start()
                    pScroll_State = "Running"
                End If
            Catch ex As Exception

            End Try
            ' BeginInvoke queues the timer restart on the UI thread without blocking the fetch
            ' thread.
            Me.BeginInvoke((New MethodInvoker(AddressOf Start_Timer)))
        Else
            Me.DestroyHandle()
        End If
    End Sub
    Private Sub Start_Timer()
        Timer1.Start()
    End Sub
#End Region
#Region "Set - Get Property Procedures Values"
    ''' <summary>
    ''' The folder name used in the download path; the getter returns "" for an empty value.
    ''' </summary>
    Public Property Banner_Application_Folder() As String
        Get
            If pApplication_Folder = "" Then
                Return ""
            Else
                Return pApplication_Folder
            End If
        End Get
        Set(ByVal Value As String)
            pApplication_Folder = Value
        End Set
    End Property
    ''' <summary>
    ''' Passes straight through to Timer1.Interval, in milliseconds, which sets how often
    ''' Get_Read_News runs.
    ''' </summary>
    Public Property Banner_Timer_Interval() As Integer
        Get
            Return Timer1.Interval
        End Get
        Set(ByVal Value As Integer)
            Timer1.Interval = Value
        End Set
    End Property
    ''' <summary>
    ''' Files are fetched from
    ''' &lt;Banner_Remote_Path&gt;/&lt;Banner_Application_Folder&gt;/Prirovo_News/Company_News.xml.
    ''' </summary>
    Public Property Banner_Remote_Path() As String
        Get
            Return pRemotePath
        End Get
        Set(ByVal Value As String)
            pRemotePath = Value
        End Set
    End Property
#End Region
#Region "Button Mouse Events"
    Private Sub RichTextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.GotFocus
    End Sub
    Dim Mouse_Down As Boolean
    ''' <summary>
    ''' Marks a press so MouseMove can tell a drag from a hover.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseDown
        Mouse_Down = True
    End Sub
    ''' <summary>
    ''' Every move while a button is held restarts the ticker from the beginning, with the same
    ''' stop-then-start as Restart_Scrolling.
    ''' </summary>
    Private Sub RichTextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseMove
        If Mouse_Down = True Then
            Dim objCtlBtn As New Label
            If n_t.ThreadState = Threading.ThreadState.Unstarted = False Then
                If pScroll_State = "Stopped" = False Then
                    objCtlBtn.Text = "Διακοπή Κύλισης"
                    Control_BannerScroll(objCtlBtn, Nothing)
                    objCtlBtn.Text = "Έναρξη Κύλισης"
                    Control_BannerScroll(objCtlBtn, Nothing)
                End If
            End If
        End If
    End Sub
    Private Sub RichTextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseUp
        Mouse_Down = False
        ' A left click anywhere on the box opens pURL_Link, whichever character was clicked, once
        ' Get_Web_Link accepts it.
        If pURL_Link <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
            Dim sWeb_Link As String = Get_Web_Link(pURL_Link)
            If sWeb_Link <> "" Then
                Dim psi As New ProcessStartInfo
                Dim p As New Process

                psi.CreateNoWindow = False
                psi.FileName = sWeb_Link
                p.StartInfo = psi
                p.Start()
                p.Dispose()
                Application.DoEvents()
            End If

        End If
    End Sub
    Private Function Get_Web_Link(ByVal sLink As String) As String
        If String.IsNullOrEmpty(sLink) Then Return ""
        Dim sCandidate As String = sLink.Trim()
        If sCandidate.StartsWith("www", StringComparison.OrdinalIgnoreCase) Then
            sCandidate = "http://" & sCandidate
        End If
        Dim oUri As Uri = Nothing
        If Uri.TryCreate(sCandidate, UriKind.Absolute, oUri) AndAlso (oUri.Scheme = Uri.UriSchemeHttp OrElse oUri.Scheme = Uri.UriSchemeHttps) Then
            Return oUri.AbsoluteUri
        End If
        Return ""
    End Function


#End Region

    ''' <summary>
    ''' The padding and carriage-return spacing depend on the box width, so a resize restarts the
    ''' ticker to rebuild them.
    ''' </summary>
    Private Sub RichTextBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.Resize
        Dim objCtlBtn As New Label
        If n_t.ThreadState = Threading.ThreadState.Unstarted = False Then
            If pScroll_State = "Stopped" = False Then
                objCtlBtn.Text = "Διακοπή Κύλισης"
                Control_BannerScroll(objCtlBtn, Nothing)
                objCtlBtn.Text = "Έναρξη Κύλισης"
                Control_BannerScroll(objCtlBtn, Nothing)
            End If
        End If
    End Sub
    Private Sub Prirovo_Banner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Attaches the menu that Scroll_News and Control_BannerScroll fill.
        RichTextBox1.ContextMenu = ContxtMenu_Banner
    End Sub
    ''' <summary>
    ''' Also clears Mouse_Down when the button is released over the control itself rather than the
    ''' box.
    ''' </summary>
    Private Sub Prirovo_Banner_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Mouse_Down = False
    End Sub
End Class
