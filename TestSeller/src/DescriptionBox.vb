''' <summary>
''' Multiline text box for an item description, filled by typing, from a file dialog or by dropping
''' a .txt, .htm or .html file, each read with the system default encoding. Description turns plain
''' text into HTML using the shared FontColor, FontBold and FontSize, which apply to every box at
''' once, while text that IsHTML accepts is only trimmed. SetDescriptionPos joins two boxes into one
''' HTML fragment.
''' </summary>
Public Class DescriptionBox : Inherits TextBox
    Public Shared FontColor As Color = Color.Black
    Public Shared Center As Boolean
    Public Shared FontSize As Int32
    Public Shared FontBold As Boolean
    Public TemplateDir As String
    Public Sub New()
        Me.Multiline = True
        Me.AllowDrop = True
        Me.SetStyle(ControlStyles.Opaque, True)
    End Sub
    Public Sub ClearDescription()
        Me.Clear()
        Me.Focus()
    End Sub
    Public Sub OpenTextFile()
        ' A Static local in an instance method is kept per box, so the dialog reopens on the last
        ' chosen file, and TemplateDir moves to that file's folder.
        Static FileName As String = ""
        Dim sf As New OpenFileDialog
        sf.Filter = "テキストファイル(*.txt)|*.txt|HTMLファイル(*.html;*.htm)|*.html;*.htm"
        sf.FileName = FileName
        sf.Title = "定型文ファイルを開く"
        sf.InitialDirectory = TemplateDir
        If sf.ShowDialog = DialogResult.OK Then
            Dim sr As New System.IO.StreamReader(sf.FileName, _
                System.Text.Encoding.Default)
            Me.Text = sr.ReadToEnd()
            sr.Close()
            FileName = sf.FileName
            TemplateDir = System.IO.Path.GetDirectoryName(FileName)
        End If
    End Sub
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' Only file drops get the copy effect; other data leaves the effect at none, so it cannot
        ' be dropped.
        If drgevent.Data.GetDataPresent(DataFormats.FileDrop) Then
            drgevent.Effect = DragDropEffects.Copy
        End If
    End Sub
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Dim data As Object = drgevent.Data.GetData(DataFormats.FileDrop)

        Dim Ext As String
        ' Only the first of several dropped files is read.
        Dim FileName As String = data(0)
        Ext = System.IO.Path.GetExtension(FileName).ToLower()
        If Ext = ".txt" Or Ext = ".htm" Or Ext = ".html" Then
            Dim sr As New System.IO.StreamReader(FileName, _
            System.Text.Encoding.Default)
            Me.Text = sr.ReadToEnd()
            sr.Close()
        Else
            MsgBox("開けないファイルです！", vbCritical)
        End If
    End Sub

    Public ReadOnly Property Description() As String
        Get
            If Me.Enabled = False Then
                Return ""
            End If
            Dim str As String = Me.Text
            str = str.Trim()
            If Not IsHTML() Then
                str = str.Replace(ControlChars.CrLf, "<BR>")
                ' ToArgb includes alpha, so opaque red gives "ffff0000" and removing two
                ' characters leaves "ff0000" for the HTML color.
                Dim fc As String = Convert.ToString(DescriptionBox.FontColor.ToArgb, 16)
                If fc.Length = 8 Then
                    fc = fc.Remove(0, 2)
                End If
                str = "<font color=""#" & fc & """>" & str & "</font>"
                If DescriptionBox.FontBold Then
                    str = "<b>" & str & "</b>"
                End If
                ' Size 0 wraps in small, 2 in big, and any other value adds no size tag; the size
                ' tag ends up outermost, around the bold and font tags.
                Select Case DescriptionBox.FontSize
                    Case 0
                        str = "<small>" & str & "</small>"
                    Case 2
                        str = "<big>" & str & "</big>"
                End Select
                Return str
            Else
                Return str
            End If
        End Get
    End Property
    Public Function IsHTML() As Boolean
        Dim str As String = Me.Text
        Dim sp As Int32
        sp = str.IndexOf("<")
        ' Any "<" followed later by ">" counts as HTML: "a<b>c" does, "x > y < z" does not.
        If sp > -1 AndAlso str.IndexOf(">", sp + 1) > sp Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function ContainTag(ByVal tag As String) As Boolean
        tag = "<" & tag
        ' Matches the tag as passed or fully upper-cased, so "<Br" is not found when looking for
        ' "br".
        If Me.Text.IndexOf(tag) > -1 Or Me.Text.IndexOf(tag.ToUpper) > -1 Then
            Return True
        End If
        Return False
    End Function

    Public Shared Function SetDescriptionPos(ByVal d1 As DescriptionBox, ByVal d2 As DescriptionBox) As String
        ' When d1 is HTML its description is returned alone and d2 is left out; otherwise both go
        ' into a two-row table aligned by the shared Center flag.
        If Not d1.IsHTML Then
            If DescriptionBox.Center Then
                Return String.Format("<center><table  cellpadding=""5""><tr><td>{0}</td></tr><tr><td>{1}</td></tr></table></center>", d1.Description, d2.Description)
            Else
                Return String.Format("<left><table  cellpadding=""5""><tr><td>{0}</td></tr><tr><td>{1}</td></tr></table></left>", d1.Description, d2.Description)
            End If
        Else
            Return d1.Description
        End If
    End Function
End Class
