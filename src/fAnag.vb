' Shows the files of the configured data directory in a list view, sorting program files (.prg)
' and memory files (.mem) into groups. The user can create, copy, rename, delete, open, filter and
' search them. LSW_LoadFile builds or refreshes one list item per file, and the New and Copy
' commands add their new files through it, while LSW_LoadFiles rebuilds the whole list. A
' FileSystemWatcher on the same directory rebuilds the list on Changed events, but not while a
' label edit is open, since creating and renaming both rely on in-place label editing. The last
' searched text is kept in a field so Find Next can reuse it.
Imports System.IO

Public Class fAnag

    ''' <summary>
    ''' Read once when the form is created, and every file path in the form, including the
    ''' watcher's, is built from it, so a configuration change reaches only a newly created form.
    ''' </summary>
    Dim myDir As String = mEnvironment.myCfg.DirDataPanel
    ''' <summary>
    ''' Holds the last non-empty search text, which Find Next reuses without prompting.
    ''' </summary>
    Dim TextToFind As String = ""



    ''' <summary>
    ''' Enables all four commands unconditionally, then copies each menu state onto its toolbar
    ''' button, so a future enabling rule only needs to set the menu items.
    ''' </summary>
    Sub Set_Menu()
        Dim bEnabled As Boolean
        bEnabled = True
        cmnuEdit.Enabled = bEnabled
        cmnuCopy.Enabled = bEnabled
        cmnuNew.Enabled = bEnabled
        cmnuDel.Enabled = bEnabled
        btnNew.Enabled = cmnuNew.Enabled
        btnEdit.Enabled = cmnuEdit.Enabled
        btnCopy.Enabled = cmnuCopy.Enabled
        btnDel.Enabled = cmnuDel.Enabled
    End Sub

    ''' <summary>
    ''' Adds or refreshes the item for one file and returns it, or Nothing for .ldb files, a missing
    ''' list or any exception. Items are keyed by file name with extension, while the shown text is
    ''' the name without extension in lower case. Subitem 1 holds the panel name for programs, 2 the
    ''' last write time and 3 the size. An existing key is reused, so a second call for the same
    ''' file updates the item instead of duplicating it.
    ''' </summary>
    Private Function LSW_LoadFile(ByVal sFilePath As String,
                                  ByVal sFavName As String,
                                  ByRef lsw As ListView) As ListViewItem
        Try
            Dim sFileName As String = ""

            ' This comparison is case sensitive, so only a lower-case ".ldb" extension is skipped.
            If Path.GetExtension(sFilePath) = ".ldb" Then Return Nothing

            'controlliamo che la lsw sia valorizzata
            If IsNothing(lsw) Then Return Nothing

            'verifichiamo che il suo estensione corrisponde a qualche impianto
            sFileName = Path.GetFileName(sFilePath)
            Dim li As ListViewItem
            If lsw.Items.ContainsKey(sFileName) Then
                li = lsw.Items(sFileName)
            Else
                li = lsw.Items.Add(sFileName,
                                   Path.GetFileNameWithoutExtension(sFilePath), 0)
                li.SubItems.Add("")
                li.SubItems.Add(File.GetLastWriteTime(sFilePath))
                li.SubItems.Add(mProcedure.GetFileSize(sFilePath))
            End If

            ' Also applied to reused items, so text set by a rename is lowered on the next
            ' refresh.
            li.Text = LCase(li.Text)

            ' The extension is lowered here, unlike the .ldb test, and files with any other
            ' extension stay in the list with no group or icon.
            Select Case Path.GetExtension(sFilePath).ToLower
                Case ".prg"
                    'assegniamo l'icona
                    If LCase(sFileName) = LCase(sFavName) Then
                        li.Group = lsw.Groups("gfav")
                        li.ImageKey = "fav"
                    Else
                        li.Group = lsw.Groups("gprg")
                        li.ImageKey = "prg"
                    End If

                    'carichiamo il nome dell'impianto legato a questo prg.
                    sFileName = mOledb.GetPnlNameAndPnlCodeFromPrg(sFilePath, mEnvironment.cnMain)
                    li.SubItems.Item(1).Text = sFileName

                Case ".mem"
                    'assegniamo l'icona
                    li.Group = lsw.Groups("gmem")
                    li.ImageKey = "mem"

            End Select


            Return li

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Clears and rebuilds the list from disk, keeping files whose name contains filter, ignoring
    ''' case; an empty filter keeps every file. With a filter the status bar shows shown/total, e.g.
    ''' 3 matches among 10 files gives the Tag text followed by ": 3/10".
    ''' </summary>
    Sub LSW_LoadFiles(Optional ByVal filter As String = "")
        lsw.Items.Clear()


        For Each sFilePath As String In Directory.GetFiles(myDir)
            If filter.Length > 0 Then
                If Path.GetFileName(sFilePath).ToLower.Contains(filter.ToLower) Then
                    LSW_LoadFile(sFilePath, "", lsw)
                End If
            Else
                LSW_LoadFile(sFilePath, "", lsw)
            End If

        Next

        If filter.Length > 0 Then
            sbCount.Text = sbCount.Tag + ": " +
                       lsw.Items.Count.ToString +
                       "/" +
                       Directory.GetFiles(myDir).Count.ToString
        Else
            sbCount.Text = sbCount.Tag + ": " + lsw.Items.Count.ToString
        End If

    End Sub
    ''' <summary>
    ''' Starts in-place editing only for a selected item whose key ends in lower-case ".prg";
    ''' LabelEdit must be true before BeginEdit, and lsw_AfterLabelEdit turns it off again.
    ''' </summary>
    Private Sub LSW_RenameFile()
        If lsw.SelectedItems.Count = 0 Then Exit Sub

        Dim li As ListViewItem
        li = lsw.SelectedItems.Item(0)

        Select Case Path.GetExtension(li.Name)
            Case ".prg"
                LSW_SelectOneItem(li)
                lsw.LabelEdit = True
                li.BeginEdit()

        End Select

    End Sub
    ''' <summary>
    ''' Leaves exactly this item selected and focused, and the focus matters because Find_File
    ''' starts its next search after the focused item.
    ''' </summary>
    Private Sub LSW_SelectOneItem(ByVal it As ListViewItem)
        lsw.SelectedItems.Clear()
        it.Focused = True
        it.Selected = True
        lsw.Refresh()
    End Sub
    ''' <summary>
    ''' Duplicates each selected file that still exists on disk and adds the copy to the list,
    ''' selected in place of its source. It returns the last destination computed, or an empty
    ''' string if no file was copied.
    ''' </summary>
    Private Function LSW_CreateCopy() As String
        Dim li As ListViewItem
        Dim s As String = ""
        Dim des As String = ""

        For Each li_ As Object In lsw.SelectedItems
            'risaliamo al sorgente
            s = Path.Combine(myDir, li_.name)
            If Not File.Exists(s) Then Continue For

            'lo copiamo con il nome che propone windows se esiste
            des = mProcedure.GetFirstFileName(myDir, li_.name)

            'e duplicato in lista (LSW)
            File.Copy(s, des)
            li = LSW_LoadFile(des, "", lsw)
            If Not IsNothing(li) Then li.Selected = True
            li_.selected = False
        Next

        Return des

    End Function
    ''' <summary>
    ''' Asks for confirmation with Cancel as the default button, then deletes each selected file; an
    ''' item leaves the list only when its file existed and was deleted, so files that fail to
    ''' delete stay listed with no message.
    ''' </summary>
    Private Sub LSW_Del()

        If lsw.SelectedItems.Count = 0 Then Exit Sub

        Dim response As Integer = MsgBox(mEnvironment.GetTXT(725, mEnvironment.cnMain),
                   MsgBoxStyle.DefaultButton2 +
                   MsgBoxStyle.Question +
                   MsgBoxStyle.OkCancel)

        If response = MsgBoxResult.Cancel Then Exit Sub

        Dim sPathFile As String = ""

        For Each li As Object In lsw.SelectedItems

            sPathFile = Path.Combine(myDir, li.name)

            If File.Exists(sPathFile) Then
                Try
                    File.Delete(sPathFile)
                    li.Remove()
                Catch ex As Exception
                    'possiamo gestire un errore di condivisione del prg, per ora non eliminiamo le proprieta
                End Try
            End If
        Next
    End Sub
    Private Sub fAnag_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' F5/F2 arrivano a fAnag_KeyDown anche con il fuoco sulla lista
        KeyPreview = True
        ' Mono: la casella del filtro prende la larghezza preferita del TextBox (0); tiene quella del disegno
        txtF1.Control.MinimumSize = New Size(150, 0)
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)

        Set_Menu_MDI(mnu, myCfgGeneral.mdi)
        Set_Menu()

        GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        GetAllTXT(cmnu, Nothing, mEnvironment.cnMain)

        SetFormLayout(Me, fMain, myCfgDrawing, 1)


        ' The translated caption is saved as the prefix that LSW_LoadFiles writes before the
        ' count, so this must come after GetAllTXT and before the first load.
        sbCount.Tag = sbCount.Text

        LSW_LoadFiles()

        ' The watcher is pointed at the same directory the list shows and switched on only after
        ' the first load.
        FSW.Path = myDir
        FSW.EnableRaisingEvents = True


    End Sub

    ''' <summary>
    ''' F5 rebuilds the list with no filter, ignoring any text still typed in txtF1.
    ''' </summary>
    Private Sub fAnag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                LSW_LoadFiles()
            Case Keys.F2

                LSW_RenameFile()
        End Select
    End Sub

    ''' <summary>
    ''' Creates a program from a template in the system directory, trying "41" plus the language
    ''' code with ".prg", then "41.prg", and doing nothing if neither exists; any language other
    ''' than Italian uses the English code. The new name is the txt of pnl row 41 followed by "
    ''' Default " and the language, passed through GetFirstFileName. The new item is then put
    ''' straight into label edit so the user can name it.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click, cmnuNew.Click
        Dim num As Integer = 41
        Dim language As String = LingueSW.ITA

        If myCfg.SoftwareLanguage <> LingueSW.ITA Then language = LingueSW.ENG

        Dim s As String = Path.Combine(mEnvironment.myCfg.DirSys, num.ToString + language + ".prg")


        If Not File.Exists(s) Then
            've se non esiste un default dell'impianto
            s = Path.Combine(mEnvironment.myCfg.DirSys, num.ToString + ".prg")
            If Not File.Exists(s) Then Exit Sub
        End If

        Dim newfile As String = mEnvironment.GetFieldValue("SELECT txt FROM pnl WHERE id=" + num.ToString, "txt", mEnvironment.cnMain)
        newfile = Path.Combine(myDir, newfile + " Default " + language + ".prg")

        newfile = mProcedure.GetFirstFileName(myDir, newfile)
        File.Copy(s, newfile)

        If File.Exists(newfile) Then
            Dim li As ListViewItem
            li = LSW_LoadFile(newfile, num.ToString, lsw)
            If IsNothing(li) Then Exit Sub

            'facciamo selezionare all'utente questo nuovo file
            LSW_SelectOneItem(li)
            lsw.LabelEdit = True
            lsw.SelectedItems.Item(0).BeginEdit()

        End If
    End Sub

    ''' <summary>
    ''' Renames a program and its memory file to the typed name. The edit is always cancelled so the
    ''' list never applies the label by itself, and the item text changes only after a file rename
    ''' succeeds.
    ''' </summary>
    Private Sub lsw_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lsw.AfterLabelEdit
        'l'utente ha scelto la fine della modifica
        lsw.LabelEdit = False

        e.CancelEdit = True

        'se non ha scritto nulla si ferma qui
        If e.Label = Nothing Then Exit Sub

        ' The edited item is still the selected one, because LSW_RenameFile and btnNew_Click
        ' select it before BeginEdit.
        Dim s As String = Path.Combine(myDir, lsw.SelectedItems(0).Name)

        If Not File.Exists(s) Then
            'file già eliminato
            lsw.SelectedItems(0).Remove()
            Exit Sub
        End If

        Select Case Path.GetExtension(s)
            Case ".prg"
                'controlliamo che non esista gà il file di destinazione
                If File.Exists(Path.Combine(myDir, e.Label + ".prg")) Or
                    File.Exists(Path.Combine(myDir, e.Label + ".mem")) Then

                    MsgBox(mEnvironment.GetTXT(3130, mEnvironment.cnMain), vbInformation)
                    Exit Sub

                End If

                'prima ipotesi: rinominiamo il programma
                Dim d As String = mProcedure.GetFirstFileName(myDir, e.Label + ".prg")
                ' RenameFile takes a bare name, not a path, so only the file name of the proposed
                ' destination is kept.
                d = Path.GetFileName(d)
                Try
                    My.Computer.FileSystem.RenameFile(s, d)

                    'anche nella lista
                    Dim li As ListViewItem
                    ' The item is found by its old key and given the new one, so later lookups by
                    ' file name still match it.
                    li = lsw.Items.Find(Path.GetFileName(s), True)(0)
                    li.Name = d
                    li.Text = e.Label


                Catch ex As Exception
                    'possono esserci 2 errori: 
                    '1.lo prg è usato da qualcun altro, 2.il nome non è valido, 3.il file è usato da foxtran
                    'non diciamo nulla all'utente
                    'il programma non rinominato tiene la sua memoria
                    If File.Exists(s) Then Exit Sub
                End Try

                'seconda ipotesi: rinominiamo la memoria se c'è
                s = Path.GetFileNameWithoutExtension(s) + ".mem"
                s = Path.Combine(myDir, s)
                If File.Exists(s) Then

                    d = Path.GetFileNameWithoutExtension(d) + ".mem"
                    Try
                        My.Computer.FileSystem.RenameFile(s, d)

                        'anche nella lista
                        Dim li As ListViewItem
                        li = lsw.Items.Find(Path.GetFileName(s), True)(0)
                        li.Name = d
                        li.Text = e.Label

                    Catch ex As Exception
                        'possono esserci 2 errori: 
                        '1.lo prg è usato da qualcun altro, 2.il nome non è valido, 3.il file è usato da foxtran
                        'non diciamo nulla all'utente
                    End Try

                End If

        End Select

    End Sub

    ''' <summary>
    ''' This handler only tags the timer with "EDIT" and starts it, while lsw.DoubleClick is also
    ''' handled directly by btnEdit_Click.
    ''' </summary>
    Private Sub lsw_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsw.MouseDoubleClick
        tmr.Tag = "EDIT"
        tmr.Enabled = True
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click, cmnuCopy.Click
        LSW_CreateCopy()
    End Sub

    ''' <summary>
    ''' Opens each selected item's file together with the path of the program that shares its base
    ''' name, so a .mem item is opened alongside its .prg.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click, cmnuEdit.Click, lsw.DoubleClick
        Dim fn As String

        For Each li In lsw.SelectedItems
            fn = Path.GetFileNameWithoutExtension(li.name) + ".prg"

            OpenFile(myCpy, Path.Combine(myDir, li.name), fMain, Me.Text, Path.Combine(myDir, fn))

        Next

    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click, cmnuDel.Click
        LSW_Del()

    End Sub

    Private Sub cmnuRename_Click(sender As Object, e As EventArgs) Handles cmnuRename.Click
        LSW_RenameFile()

    End Sub

    Private Sub FSW_Changed(sender As Object, e As IO.FileSystemEventArgs) Handles FSW.Changed
        ' una ricarica durante la modifica del nome la annullerebbe (New copia il file e poi la avvia)
        If lsw.LabelEdit Then Exit Sub
        LSW_LoadFiles()
    End Sub

    ''' <summary>
    ''' Searches item texts ignoring case, starting after the focused item and wrapping around. It
    ''' prompts when no text is stored, or prefilled with the last text on plain Find, while Find
    ''' Next reuses the stored text silently. With 5 items and focus on index 2, it checks 3 and 4,
    ''' then 0 to 2.
    ''' </summary>
    Private Sub Find_File(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal findnext As Boolean = False) Handles cmnuFind.Click
        If lsw.Items.Count = 0 Then Exit Sub

        Dim txt As String = ""

        If TextToFind = "" Then
            txt = InputBox(cmnuFind.Text, myCfg.SoftwareName)
        Else
            txt = TextToFind
            If Not findnext Then
                txt = InputBox(cmnuFind.Text, myCfg.SoftwareName, txt)
            End If
        End If

        ' An empty answer, including a cancelled prompt, ends the search here and leaves the
        ' stored text unchanged.
        If txt = "" Then Exit Sub
        TextToFind = txt

        Dim bFound As Boolean = False

        ' With no focused item the first loop covers every item and the second loop, running 0 To
        ' -1, does nothing.
        Dim startIndex As Integer = -1
        If lsw.FocusedItem IsNot Nothing Then startIndex = lsw.FocusedItem.Index

        'prima ricerca im basso nella lsw
        For n = startIndex + 1 To lsw.Items.Count - 1
            If lsw.Items.Item(n).Text.ToLower.Contains(TextToFind.ToLower) Then
                LSW_SelectOneItem(lsw.Items.Item(n))
                bFound = True
                Exit For
            End If
        Next

        If bFound Then Exit Sub

        'cerchiamo in alto
        For n = 0 To startIndex
            If lsw.Items.Item(n).Text.ToLower.Contains(TextToFind.ToLower) Then
                LSW_SelectOneItem(lsw.Items.Item(n))
                bFound = True
                Exit For
            End If
        Next

        'msgbox trovato 0
        If Not bFound Then MsgBox(GetTXT(730, mEnvironment.cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)

    End Sub

    Private Sub cmnuFindNext_Click(sender As Object, e As EventArgs) Handles cmnuFindNext.Click
        Find_File(sender, e, True)
    End Sub

    Private Sub cmnuFilter_Click(sender As Object, e As EventArgs) Handles cmnuFilter.Click
        LSW_LoadFiles(txtF1.Text)
    End Sub

    ''' <summary>
    ''' Enter applies the filter, and an empty box reloads every file.
    ''' </summary>
    Private Sub txtF1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtF1.KeyPress
        If e.KeyChar <> ChrW(Keys.Enter) Then Exit Sub
        LSW_LoadFiles(txtF1.Text)

    End Sub

    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        Find_File(sender, e, False)
    End Sub
End Class
