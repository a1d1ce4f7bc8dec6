' Lists partially downloaded files, each described by a ".met" file in the folder given by
' GetPath, and previews the one the user selects. On load, AppPath is set, then Refresh_List reads
' every ".met" through eDonkeyPartFile and fills the grid with zero-padded raw numbers, and
' Format_List turns those into readable sizes and percentages. Clicking a column header reloads
' the raw values, sorts them with SortClass and formats them again. The Go button builds the data
' file path from the selected row. It then either copies that file under its display name and
' opens it through the shell, or runs an external command-line previewer to produce an AVI
' preview. BClearTemp deletes the copies, previews and logs that these actions leave in the
' folder.
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class Main_Renamed
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An instance built from DefInstance (flag set) becomes the default one, as does the first
    ''' instance when this form's type declares the entry point; any reflection error is swallowed
    ''' so construction always goes on.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

	'////////////////////////////////////////////////////////////////////////
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Backing field for DefInstance, shared across all instances; the constructor may also fill
    ''' it.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As Main_Renamed
	'Use this property to return the default instance of a form.
	'An instance is created if one doesn't already exist.
	Public Shared Property DefInstance() As Main_Renamed
		Get
			' A disposed form is replaced. The flag is raised around New so the constructor stores
			' the new form itself before this getter returns it.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
				m_vb6FormDefInstance = New Main_Renamed
                m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As Main_Renamed)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	'//////////////////////////////////////////////////////////////////////
	'== Options générales ==
    Private AppPath As String

    ''' <summary>
    ''' Column of the last header click, or -1 right after a repeated click, so a third click on the
    ''' same column counts as a fresh one.
    ''' </summary>
    Private mIntSelectedCol As Integer
    ''' <summary>
    ''' Keeps the resolution inputs usable only while the box is checked; Main_Load calls this once
    ''' so the initial state matches.
    ''' </summary>
    Private Sub Chk_Resolution_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_Resolution.CheckStateChanged
        Me.Frame_Resolution.Enabled = Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.Txt_Horizontal.Enabled = Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.Txt_Vertical.Enabled = Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.Lbl_Horizontal.Enabled = Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.Lbl_Vertical.Enabled = Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' The two radio choices (copy, or external previewer) only apply while the force box is
    ''' checked.
    ''' </summary>
    Private Sub Chk_Force_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_Force.CheckStateChanged
        Me.Frame_Force.Enabled = Chk_Force.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.RCopy.Enabled = Chk_Force.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Me.RPreviewC.Enabled = Chk_Force.CheckState <> System.Windows.Forms.CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' Forced mode uses the radio choice whatever the extension. Otherwise avi/divx go to the
    ''' previewer, and mp3/mpg/mpeg/zip are copied and opened; any other extension does nothing.
    ''' </summary>
    Private Sub Cmd_Go_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Go.Click
        Dim sType As String
        ' Both sizes are required when a resolution is requested; one empty box is enough to stop.
        If Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked AndAlso (Txt_Horizontal.Text = "" Or Txt_Vertical.Text = "") Then
            MsgBox("Error specify resolution.")
            Exit Sub
        End If
        If List.SelectedItems.Count = 0 Then Exit Sub
        Dim strPath As String
        ' The TempFile column holds the ".met" name. Dropping its last four characters gives the
        ' data file beside it in AppPath, e.g. "001.part.met" becomes AppPath & "001.part".
        strPath = List.Items(List.SelectedItems(0).Index).SubItems(4).Text
        strPath = AppPath & Strings.Left(strPath, strPath.Length - 4)
        If Chk_Force.Checked = True Then
            If RCopy.Checked = True Then
                ' The copy keeps the display name's own extension, lower-cased.
                Mp3Preview(strPath, List.SelectedItems(0).Text, LCase(GetFileExtension(List.SelectedItems(0).Text)))
            End If
            If RPreviewC.Checked = True Then AviPreview(strPath, List.SelectedItems(0).Text)
            Exit Sub
        End If
        sType = LCase(GetFileExtension(List.SelectedItems(0).Text))
        If sType = "avi" OrElse sType = "divx" Then
            AviPreview(strPath, List.SelectedItems(0).Text)
            Exit Sub
        End If
        If sType = "mp3" Then
            Mp3Preview(strPath, List.SelectedItems(0).Text, "mp3")
            Exit Sub
        End If
        If sType = "mpg" Then
            Mp3Preview(strPath, List.SelectedItems(0).Text, "mpg")
            Exit Sub
        End If
        If sType = "mpeg" Then
            Mp3Preview(strPath, List.SelectedItems(0).Text, "mpeg")
            Exit Sub
        End If
        If sType = "zip" Then
            Mp3Preview(strPath, List.SelectedItems(0).Text, "zip")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Order matters: AppPath must end with a backslash because later code appends file names to it
    ''' directly (e.g. "C:\Temp" becomes "C:\Temp\"). Refresh_List must also run before Format_List,
    ''' which parses the padded numbers that it writes.
    ''' </summary>
    Private Sub Main_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Txt_Info.Text = "AviPreviewVB Ver 1.0.5a" & ControlChars.Lf & "Emule - Edonkey 2000(Old .met) - Overnet(Old .met)"
        Txt_Info2.Text = "Made by Jean Dupont" & ControlChars.Lf & "http://www.author.example/"
        Chk_Resolution_CheckStateChanged(Chk_Resolution, New System.EventArgs())
        If Strings.Right(GetPath, 1) <> "\" Then
            AppPath = GetPath & "\"
        Else
            AppPath = GetPath
        End If
        Call Refresh_List()
        Call Format_List()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch. Each ".met" is parsed with GetInfosMule first and GetInfos
    ''' as a fallback, and files neither can read are skipped. Numeric columns are stored
    ''' zero-padded so that plain text order matches numeric order when sorting.
    ''' </summary>
    Sub Refresh_List()
        Dim bRead As Boolean
        Dim sPercent As Object
        Dim x As New eDonkeyPartFile
        Dim y As New System.Windows.Forms.ListViewItem
        Dim z As New System.Windows.Forms.ListViewItem.ListViewSubItem
        y.BackColor = Color.Silver
        y.ForeColor = Color.Navy
        List.Clear()
        List.Columns.Add("Filename", 451, HorizontalAlignment.Left)
        List.Columns.Add("Transfered", 63, HorizontalAlignment.Right)
        List.Columns.Add("Copied", 35, HorizontalAlignment.Right)
        List.Columns.Add("Size", 63, HorizontalAlignment.Right)
        List.Columns.Add("TempFile", 65, HorizontalAlignment.Left)

        If System.IO.Directory.Exists(AppPath) Then
            Dim Fi As String
            Dim Files() As String = IO.Directory.GetFiles(AppPath, "*.met")
            For Each Fi In Files
                If Me.GetFileExtension(StrConv(Fi, vbLowerCase)) = "met" Then
                    bRead = x.GetInfosMule(Fi)
                    If bRead = False Then
                        bRead = x.GetInfos(Fi)
                    End If
                    If bRead Then

                        y = New ListViewItem(x.FileName)
                        ' Whole-number percentage, truncated: 512 copied of 2048 gives "25".
                        sPercent = Trim(Str(Int(x.SizeCopied / x.Size * 100)))

                        ' Str adds a leading space for positive numbers, so 15 - Len(Str(n)) zeros
                        ' give 14 characters; 12345 becomes "00000000012345". The percentage is
                        ' padded to three digits, so "25" becomes "025".
                        z = New ListViewItem.ListViewSubItem(y, New String("0", 15 - Len(Str(x.SizeCopied))) & x.SizeCopied)
                        y.SubItems.Add(z)
                        z = New ListViewItem.ListViewSubItem(y, New String("0", 3 - Len(sPercent)) & sPercent)
                        y.SubItems.Add(z)
                        z = New ListViewItem.ListViewSubItem(y, New String("0", 15 - Len(Str(x.Size))) & x.Size)
                        y.SubItems.Add(z)
                        z = New ListViewItem.ListViewSubItem(y, IO.Path.GetFileName(Fi))
                        y.SubItems.Add(z)
                        List.Items.Add(y)
                    End If
                End If
            Next Fi
        Else
            MsgBox("The folder '" & AppPath & "' doesn't  exists!", MsgBoxStyle.Critical)
        End If
        x = Nothing
    End Sub
    ''' <summary>
    ''' Turns the padded raw values into display text in place. Subitem 1 (transferred) and 3 (size)
    ''' go through DispOctet, 2 gets " %", and the TempFile column is left as is. Val drops the
    ''' zeros, so "00000000012345" becomes "12.06 Ko".
    ''' </summary>
    Public Sub Format_List()
        Dim i, j As Object
        For i = 0 To List.Items.Count - 1
            For j = 1 To List.Items(i).SubItems.Count
                If j = 1 Then List.Items(i).SubItems(j).Text = DispOctet(Val(List.Items(i).SubItems(j).Text))
                If j = 2 Then List.Items(i).SubItems(j).Text = Val(List.Items(i).SubItems(j).Text) & " %"
                If j = 3 Then List.Items(i).SubItems(j).Text = DispOctet(Val(List.Items(i).SubItems(j).Text))
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Divides by 1024, rounding to two decimals, as long as the value stays above 1024, and labels
    ''' it o, Ko, Mo or Go. For example, 3000000 gives 2929.69, then 2.86 Mo. Because of ByRef, a
    ''' variable passed in is changed too; the callers pass Val(...) results.
    ''' </summary>
    Function DispOctet(ByRef Taille)
        If Taille > 1024 Then
            Taille = System.Math.Round(Taille / 1024, 2)
            If Taille > 1024 Then
                Taille = System.Math.Round(Taille / 1024, 2)
                If Taille > 1024 Then
                    Taille = System.Math.Round(Taille / 1024, 2)
                    If Taille > 1024 Then
                        Taille = System.Math.Round(Taille / 1024, 2)
                    Else
                        DispOctet = Taille & " Go"
                    End If
                Else
                    DispOctet = Taille & " Mo"
                End If
            Else
                DispOctet = Taille & " Ko"
            End If
        Else
            DispOctet = Taille & " o"
        End If
    End Function
    ''' <summary>
    ''' Text after the last dot, with case kept ("a.b.AVI" gives "AVI"), or "" when there is no dot;
    ''' callers lower-case it.
    ''' </summary>
    Function GetFileExtension(ByRef sFileName As String) As String
        Dim sTmpIndex As Short
        sTmpIndex = InStrRev(sFileName, ".")
        If sTmpIndex > 0 Then
            GetFileExtension = Mid$(sFileName, sTmpIndex + 1)
        Else
            GetFileExtension = ""
        End If
    End Function
    ''' <summary>
    ''' Runs the external previewer through cmd and waits for it. The whole command is wrapped in
    ''' one extra pair of quotes because cmd /c strips the outermost pair, and the previewer's
    ''' output is appended to "&lt;data file&gt;-preview.Log". If the AVI appears, the shell opens
    ''' it; otherwise the log is shown in a message box.
    ''' </summary>
    Private Sub AviPreview(ByRef TempFile, ByRef PreviewFile)

        Dim Retour
        Dim Cmd
        Dim objShell = CreateObject("WScript.Shell")
        Dim objFso = CreateObject("Scripting.FileSystemObject")
        Dim Guillemet As Object = """"
        Dim RepCommande
        Dim FichierSortie = Guillemet & TempFile & "-preview.Log" & Guillemet
        ' Quotes are removed and invalid characters replaced, and "%" becomes "_" so cmd cannot
        ' expand it as a variable inside the command line.
        Dim NomPreview As String = ToFileNamePart(Replace(PreviewFile, """", "")).Replace("%", "_")
        Dim FichierPreview = Guillemet & TempFile & "(" & NomPreview & ").avi" & Guillemet
        Dim FichierEntree As String = Guillemet & TempFile & Guillemet
        ' When the executable is absent, instructions are written to the log (mode 2 writes, True
        ' creates it), so the message shown after the failed run explains what to do.
        If Not objFso.FileExists(AppPath & "AviPreviewC.exe") Then
            Dim WS2 = objFso.OpenTextFile(TempFile & "-preview.Log", 2, True, 0)
            WS2.WriteLine("Download AvipreviewC.exe of http://www.avipreview.example/")
            WS2.WriteLine("And Copy in your TEMP directory.")
            WS2.Close()
        End If

        ' With no duration given, the previewer is not run at all, though the log may already have
        ' been written.
        If Preview_Sec.Text = "" Then
            Exit Sub
        End If
        Cmd = "cmd /c "
        Cmd = Cmd & Guillemet
        Cmd = Cmd & Guillemet & AppPath & "AviPreviewC.exe" & Guillemet
        Cmd = Cmd & " " & FichierEntree & " "
        Cmd = Cmd & FichierPreview
        ' Val turns non-numeric text into 0, so the command always gets a number.
        Cmd = Cmd & " -n " & Val(Preview_Sec.Text) & " -a"
        If Chk_Resolution.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            Cmd = Cmd & " -h " & Val(Txt_Horizontal.Text)
            Cmd = Cmd & " -v " & Val(Txt_Vertical.Text)
        End If
        Cmd = Cmd & " >>"
        Cmd = Cmd & FichierSortie
        Cmd = Cmd & Guillemet
        ' Window style 1 shows the console; True makes Run block until cmd exits, so the file
        ' check below sees the finished result.
        Retour = objShell.Run(Cmd, 1, True)
        If objFso.FileExists(TempFile & "(" & NomPreview & ").avi") Then
            objShell.Run(FichierPreview)
        Else
            Dim Ws = objFso.OpenTextFile(TempFile & "-preview.Log", 1)
            If objFso.FileExists(TempFile & "-preview.Log") Then
                RepCommande = MsgBox(Ws.ReadAll(), vbOKOnly, TempFile & "-preview.Log")
            End If
            Ws.Close()

        End If
    End Sub
    ''' <summary>
    ''' Copies the data file to "&lt;data file&gt;(&lt;name&gt;).&lt;ext&gt;", replacing any earlier
    ''' copy, then asks the shell to open it with whatever program is tied to that extension. The
    ''' path is quoted so spaces survive.
    ''' </summary>
    Private Sub Mp3Preview(ByRef TempFile As String, ByRef PreviewFile As String, ByRef Exten As String)
        Dim Guillemet As String
        Dim Templ As String
        Dim Retour As Object
        Dim NomPreview As String = ToFileNamePart(PreviewFile)
        Dim ExtPreview As String = ToFileNamePart(Exten)
        Guillemet = ControlChars.Quote
        Templ = Guillemet & TempFile & "(" & NomPreview & ")." & ExtPreview & Guillemet
        System.IO.File.Copy(TempFile, TempFile & "(" & NomPreview & ")." & ExtPreview, True)
        Retour = MsgBox("Copie Terminé : " & TempFile & "(" & NomPreview & ")." & ExtPreview)
        If System.IO.File.Exists(TempFile & "(" & NomPreview & ")." & ExtPreview) Then
            CreateObject("WScript.Shell").Run(Templ)
        End If
    End Sub
    ''' <summary>
    ''' Replaces every character the file system rejects in a name with "_"; Nothing yields "".
    ''' </summary>
    Private Function ToFileNamePart(ByVal sName As String) As String
        Dim c As Char
        If sName Is Nothing Then Return ""
        For Each c In System.IO.Path.GetInvalidFileNameChars()
            sName = sName.Replace(c, "_"c)
        Next
        Return sName
    End Function

    ''' <summary>
    ''' The list is reloaded first so the sort compares the zero-padded raw text, and it is
    ''' formatted again afterwards. The first row decides whether the column is numeric, so an empty
    ''' list raises an error that is caught and shown.
    ''' </summary>
    Private Sub List_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles List.ColumnClick
        Call Refresh_List()
        Dim CL As New SortClass
        Try
            CL.column = eventArgs.Column
            If IsNumeric(List.Items(0).SubItems(eventArgs.Column).Text.ToUpper.Trim) Then
                CL.Numeric = True
            Else
                CL.Numeric = False
            End If
            ' A second consecutive click on the same column sets AltSort on the sorter.
            If mIntSelectedCol = eventArgs.Column Then
                CL.AltSort = True
                mIntSelectedCol = -1
            Else
                mIntSelectedCol = eventArgs.Column
            End If
            Me.List.ListViewItemSorter = CL
        Catch
            MsgBox(Err.Description, MsgBoxStyle.Critical)
        End Try
        Call Format_List()
    End Sub
    ''' <summary>
    ''' Opening the quoted folder path through the shell shows the folder.
    ''' </summary>
    Private Sub Open_TempDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Open_TempDir.Click
        Dim objShell
        Dim Doubleguillement
        objShell = CreateObject("WScript.Shell")
        Doubleguillement = ControlChars.Quote
        objShell.Run(Doubleguillement & AppPath & Doubleguillement)
    End Sub
    ''' <summary>
    ''' Deletes preview logs and the "*.part(*).*" copies or previews made by Mp3Preview and
    ''' AviPreview, then lists their names. tabFile is filled from index 1 (slot 0 is unused), and
    ''' the message lists the names in reverse order of deletion.
    ''' </summary>
    Private Sub BClearTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BClearTemp.Click
        Dim Resultat As String
        Dim objFso = CreateObject("Scripting.FileSystemObject")
        Dim objFolder = objFso.GetFolder(AppPath)
        Dim FileInactif
        Dim Nbr As Object = 0, I
        Dim tabFile() As String
        For Each FileInactif In objFolder.Files
            If FileInactif.Name Like "*preview.Log" Or FileInactif.Name Like "*.part(*).*" Then
                Nbr += 1
                ReDim Preserve tabFile(Nbr)
                tabFile(Nbr) = FileInactif.Name
                FileInactif.Delete()
            End If
        Next
        For I = 1 To Nbr
            Resultat = tabFile(I) & ", " & Resultat
        Next I
        If Nbr <> 0 Then
            MsgBox(Nbr & " fichiers effacés : " & Resultat)
        Else
            MsgBox("Pas de fichiers a effacer.")
        End If
    End Sub
End Class
