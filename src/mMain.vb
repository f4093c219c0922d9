' Starts the application and holds the shared helpers for its MDI forms. Main builds every folder
' and database path from the executable's location, checks the required folders and files, and
' opens the main database connection. It then calls AllineaDati, which runs only while the system
' database's opt.upg flag is zero. That routine aligns the main database's schema and reference
' tables with the system database, creates the tables the main database lacks, and refreshes texts
' in each panel database. GetTbl and GetSQL turn Anagrafiche type codes into table names and
' SELECT text. The remaining routines open or focus one child form per key and switch menus and
' toolbars between merged MDI layout and standalone layout.
Imports System.IO

Module mMain

    ''' <summary>
    ''' File name of the system database. Joined with DirSys, it is the template copied to create
    ''' the main database and the source in every cross-database INSERT and SELECT INTO below.
    ''' </summary>
    Public Const cDB_Sys As String = "obsys.mdb"
    Public FocusColor As Color = ColorTranslator.FromHtml("#e5373f")

    ''' <summary>
    ''' Values stored in eol.cat, numbered from 1, so Allarmi=1 up to Ripristini=7. GetSQL
    ''' concatenates these numbers into its category filters, so reordering or inserting members
    ''' changes which rows those queries return.
    ''' </summary>
    Enum EolCategories
        Allarmi = 1
        Tecnici
        ONOFF
        Autotest
        Vari
        Codici
        Ripristini
    End Enum
    ''' <summary>
    ''' cfg is ByRef because DirDataPanel is written back into the caller's configuration. The
    ''' system, image and cfg folders go through CheckSystemDir with the Required style, while the
    ''' data folder and its pnl subfolder are simply created if absent. Any exception shows the
    ''' message and ends the process.
    ''' </summary>
    Private Sub myCheckSetupProgramDirectories(ByVal cpy As String, ByRef cfg As mEnvironment.tCfg)
        Try
            Dim dir As String
            dir = cfg.DirSys : mEnvironment.CheckSystemDir(cpy, dir, styl.FolderStyle.Required)
            dir = cfg.DirImg : mEnvironment.CheckSystemDir(cpy, dir, styl.FolderStyle.Required)
            ' The cfg subfolder is checked after DirSys itself, so its parent has already been
            ' handled.
            dir = Path.Combine(cfg.DirSys, "cfg") : mEnvironment.CheckSystemDir(cpy, dir, styl.FolderStyle.Required)
            dir = cfg.DirData : If Not Directory.Exists(cfg.DirData) Then Directory.CreateDirectory(cfg.DirData)
            ' DirDataPanel is recomputed from DirData here and replaces the value Main assigned
            ' earlier.
            cfg.DirDataPanel = Path.Combine(cfg.DirData, "pnl") : If Not Directory.Exists(cfg.DirDataPanel) Then Directory.CreateDirectory(cfg.DirDataPanel)
        Catch ex As Exception
            Dim msg As String = ex.Message & mEnvironment.myCfg.SoftwareName & " will stop."
            ' End terminates the whole application at once, so no later startup step runs without
            ' these folders.
            MsgBox(msg, MsgBoxStyle.Critical, mEnvironment.myCfg.SoftwareName) : End
        End Try
    End Sub
    ''' <summary>
    ''' Checks lang.txt and 01.txt in the cfg folder and the system database, then seeds the main
    ''' database. Any exception ends the application with a message.
    ''' </summary>
    Private Sub myCheckSetupProgramFiles(ByVal cpy As String, ByVal cfg As mEnvironment.tCfg)
        Try
            Dim f As String
            f = Path.Combine(cfg.DirSys, "cfg") : f = Path.Combine(f, "lang.txt") : mEnvironment.CheckSystemFile(cpy, f, styl.FolderStyle.Required)
            f = Path.Combine(cfg.DirSys, "cfg") : f = Path.Combine(f, "01.txt") : mEnvironment.CheckSystemFile(cpy, f, styl.FolderStyle.Required)
            f = Path.Combine(cfg.DirSys, cDB_Sys) : mEnvironment.CheckSystemFile(cpy, f, styl.FolderStyle.Required)
            ' f still holds the system database path from the previous statement, so a missing
            ' main database is created as a copy of it. An existing main database is never
            ' overwritten.
            If Not File.Exists(cfg.PathDbMain) Then File.Copy(f, cfg.PathDbMain)
        Catch ex As Exception
            Dim msg As String = ex.Message & cfg.SoftwareName & " will stop."
            MsgBox(msg, MsgBoxStyle.Critical, cfg.SoftwareName) : End
        End Try
    End Sub
    ''' <summary>
    ''' Runs a one-time alignment of the main database (cn) against the system database. Steps: ask
    ''' for the language; import texts; compare the two table lists; update each main table; trim
    ''' styles for AX; create missing tables; push texts into panel databases; import texts again;
    ''' finally set opt.upg=1. The flag is written last and no exception is caught here, so a
    ''' failure partway leaves upg at 0 and the whole alignment runs again on the next start.
    ''' </summary>
    Sub AllineaDati(ByVal cpy As String, ByVal cfg As mEnvironment.tCfg, ByRef cn As Data.OleDb.OleDbConnection)

        Dim cnSys As New Data.OleDb.OleDbConnection
        mEnvironment.OpenConnection(Path.Combine(cfg.DirSys, mMain.cDB_Sys), cnSys)
        Dim cdUpg As New Data.OleDb.OleDbCommand("SELECT upg FROM opt", cnSys)
        ' In this single-line If, every statement after each Then belongs to that If. So the
        ' method exits early only when opt has a row whose upg is nonzero. An empty opt table lets
        ' the alignment proceed.
        Dim rd As Data.OleDb.OleDbDataReader = cdUpg.ExecuteReader : If rd.HasRows Then rd.Read() : If rd(0) <> 0 Then rd.Close() : cdUpg.Dispose() : mEnvironment.EraseConnection(cnSys, False) : Exit Sub
        rd.Close() : cdUpg.Dispose()

        'solo al primo giro, 
        fCfgLng.ShowDialog() : cfg.SoftwareLanguage = mEnvironment.myCfg.SoftwareLanguage
        ' The first LanguageImport call passes True, False; the second call near the end passes
        ' False, True. DoEvents lets the progress form paint before the long work starts.
        mOledb.LanguageImport(cfg, cn, True, False) : fPB.Show() : System.Windows.Forms.Application.DoEvents()
        '
        Dim dTbl As Data.DataTable = cnSys.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object(3) {})
        Dim sysTables As New ArrayList
        For i As Integer = 0 To dTbl.Rows.Count - 1
            If dTbl.Rows(i).Item(3) = "TABLE" Then sysTables.Add(dTbl.Rows(i).Item(2))
        Next
        'tablette esistenti sul db principale
        Dim ddTbl As Data.DataTable = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object(3) {})
        Dim mainTables As ArrayList = New ArrayList()
        For i As Integer = 0 To ddTbl.Rows.Count - 1
            If ddTbl.Rows(i).Item(3) = "TABLE" Then mainTables.Add(ddTbl.Rows(i).Item(2))
        Next
        'tabelle che non esistono
        Dim missingTables As New ArrayList
        ' A missing table is one that exists in the system database but not in the main database,
        ' excluding opt. ArrayList.Contains compares the names as case-sensitive strings. Example:
        ' system has eol, opt and pnl, main has eol, so only pnl is added.
        For i As Integer = 0 To sysTables.Count - 1
            If sysTables(i).ToString.ToLower <> "opt" Then
                If mainTables.Contains(sysTables(i)) = False Then missingTables.Add(sysTables(i))
            End If
        Next
        '
        For i As Integer = 0 To mainTables.Count - 1
            ' The progress label shows the prefix kept in its Tag followed by the current table
            ' name.
            fPB.Label2.Text = fPB.Label2.Tag + " " + mainTables(i) : System.Windows.Forms.Application.DoEvents()
            Select Case mainTables(i).ToString.ToLower
                Case "att"
                    'rimossa colonna 'p0' vcexec varchar -> bool
                    ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                    Dim existsP0 As Boolean = False
                    For j As Integer = 0 To ddTbl.Rows.Count - 1 : If ddTbl.Rows(j).Item("COLUMN_NAME").ToString = "p0" Then existsP0 = True
                    Next
                    If existsP0 = False Then
                        Dim cmd As New Data.OleDb.OleDbCommand("", cn)
                        '
                        For p = 0 To 7
                            cmd.CommandText = "ALTER TABLE " + mainTables(i) + " ADD COLUMN p" + p.ToString + " SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                            ' Each new column is set to 0 right after it is added, so existing
                            ' rows do not keep a null value there.
                            cmd.CommandText = "UPDATE " + mainTables(i) + " SET p" + p.ToString + "=0" : cmd.ExecuteNonQuery()
                        Next
                        '
                        cmd.Dispose()
                    End If
                    'allargo campo data
                    Dim cd As New Data.OleDb.OleDbCommand("", cn)
                    ' This widening runs on every alignment, whether or not the column was just
                    ' added.
                    cd.CommandText = "ALTER TABLE att ALTER COLUMN dt0 VARCHAR(255)" : cd.ExecuteNonQuery()
                Case "rec"
                    'impostazioni quadro
                    ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                    Dim existsStatus As Boolean = False
                    For j As Integer = 0 To ddTbl.Rows.Count - 1 : If ddTbl.Rows(j).Item("COLUMN_NAME").ToString = "status" Then existsStatus = True
                    Next
                    ' status is added only when absent, then zeroed on every existing row.
                    If existsStatus = False Then
                        Dim cmd As New Data.OleDb.OleDbCommand("", cn)
                        cmd.CommandText = "ALTER TABLE " + mainTables(i) + " ADD COLUMN status SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                        cmd.CommandText = "UPDATE " + mainTables(i) + " SET status=0" : cmd.ExecuteNonQuery() : cmd.Dispose()
                    End If
                    'allargo campo data
                    Dim cd As New Data.OleDb.OleDbCommand("", cn)
                    cd.CommandText = "ALTER TABLE att ALTER COLUMN dt0 VARCHAR(255)" : cd.ExecuteNonQuery()
                ' These tables keep their contents unchanged.
                Case "impianti", "rubrica", "txt", "opt"
                Case "txtpad", "txt_all", "txt_all_copia"
                    ' These tables are removed from the main database outright.
                    Dim cd As New Data.OleDb.OleDbCommand("DROP TABLE " + mainTables(i).ToString, cn) : cd.ExecuteNonQuery() : cd.Dispose()
                Case "eol", "mdm"
                    ' Rows with id>0 are replaced by every row of the system table, while rows
                    ' with id<=0 survive. The [path].table form lets Jet SQL read another Access
                    ' file inside the same statement. SELECT * therefore expects both tables to
                    ' have the same column layout.
                    Dim cd As New Data.OleDb.OleDbCommand("DELETE * FROM " + mainTables(i) + " WHERE id>0", cn) : cd.ExecuteNonQuery()
                    cd.CommandText = "INSERT INTO " + mainTables(i) + " SELECT * FROM [" + Path.Combine(cfg.DirSys, cDB_Sys) + "]." + mainTables(i) : cd.ExecuteNonQuery() : cd.Dispose()
                Case "img", "obj_sty"
                    'copio da archivio di sistema
                    Dim cd As New Data.OleDb.OleDbCommand("", cn)
                    ' The cpy column is added before any rows are copied from the system table.
                    ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                    Dim existsCpy As Boolean = False
                    For j As Integer = 0 To ddTbl.Rows.Count - 1
                        If ddTbl.Rows(j).Item("COLUMN_NAME").ToString = "cpy" Then existsCpy = True
                    Next
                    If existsCpy = False Then
                        cd.CommandText = "ALTER TABLE " + mainTables(i) + " ADD COLUMN cpy VARCHAR(255)" : cd.ExecuteNonQuery()
                    End If
                    ' For cpy "VMR" or "VNT" the table is emptied and nothing is copied. For any
                    ' other value the id<=0 rows are kept and the rest is reloaded from the system
                    ' database.
                    Select Case cpy
                        Case "VMR", "VNT"
                            cd.CommandText = "DELETE * FROM " + mainTables(i) : cd.ExecuteNonQuery()
                        Case Else
                            cd.CommandText = "DELETE * FROM " + mainTables(i) + " WHERE id>0" : cd.ExecuteNonQuery()
                            cd.CommandText = "INSERT INTO " + mainTables(i) + " SELECT * FROM [" + Path.Combine(cfg.DirSys, cDB_Sys) + "]." + mainTables(i) : cd.ExecuteNonQuery()
                    End Select
                    cd.Dispose()
                Case "obj_sty_sts"
                    ' The column list is built from the main table and leaves out id. Example:
                    ' columns id, sty, a and b give ",sty,a,b", and Mid(n, 2) strips the leading
                    ' comma to "sty,a,b". Rows with sty<=0 are kept and the others are reloaded.
                    ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                    Dim n As String = ""
                    For j As Integer = 0 To ddTbl.Rows.Count - 1
                        If ddTbl.Rows(j).Item("COLUMN_NAME").ToString <> "id" Then n += "," + ddTbl.Rows(j).Item("COLUMN_NAME").ToString
                    Next
                    ' If the table has no column other than id, nothing is deleted or copied.
                    If n.Length > 0 Then
                        n = Mid(n, 2)
                        Dim cd As New Data.OleDb.OleDbCommand("DELETE * FROM " + mainTables(i) + " WHERE sty>0", cn) : cd.ExecuteNonQuery()
                        cd.CommandText = "INSERT INTO " + mainTables(i) + " SELECT " + n + " FROM [" + Path.Combine(cfg.DirSys, cDB_Sys) + "]." + mainTables(i) : cd.ExecuteNonQuery() : cd.Dispose()
                    End If
                Case Else
                    ' Any other table whose name starts with an underscore is dropped instead of
                    ' being reloaded.
                    If mainTables(i).ToString.StartsWith("_") = True Then
                        Dim cd As New Data.OleDb.OleDbCommand("DROP TABLE " + mainTables(i), cn) : cd.ExecuteNonQuery() : cd.Dispose()
                    Else
                        If mainTables(i) = "pnl" Then
                            ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                            ' New Boolean(2) gives three flags, indices 0 to 2, recording whether
                            ' fw, chkv and chkvv exist. Each absent column is then added on its
                            ' own.
                            Dim exists As Boolean() = New Boolean(2) {}
                            For j As Integer = 0 To ddTbl.Rows.Count - 1
                                Dim n As String = ddTbl.Rows(j).Item("COLUMN_NAME").ToString.ToLower
                                Select Case n
                                    Case "fw" : exists(0) = True
                                    Case "chkv" : exists(1) = True
                                    Case "chkvv" : exists(2) = True
                                End Select
                            Next
                            Dim cmd As New Data.OleDb.OleDbCommand("", cn)
                            If exists(0) = False Then cmd.CommandText = "ALTER TABLE pnl ADD COLUMN fw SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                            If exists(1) = False Then cmd.CommandText = "ALTER TABLE pnl ADD COLUMN chkv SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                            If exists(2) = False Then cmd.CommandText = "ALTER TABLE pnl ADD COLUMN chkvv SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                            cmd.Dispose()
                        ElseIf mainTables(i) = "pnl_serie" Then
                            ' cpy and cvt are checked separately, so a table holding one of them
                            ' gets only the other added.
                            ddTbl = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, mainTables(i), Nothing})
                            Dim existsCpy As Boolean = False
                            Dim existsCvt As Boolean = False
                            For j As Integer = 0 To ddTbl.Rows.Count - 1
                                If ddTbl.Rows(j).Item("COLUMN_NAME").ToString.ToLower = "cpy" Then existsCpy = True
                                If ddTbl.Rows(j).Item("COLUMN_NAME").ToString.ToLower = "cvt" Then existsCvt = True
                            Next
                            Dim cmd As New Data.OleDb.OleDbCommand("", cn)
                            If existsCpy = False Then cmd.CommandText = "ALTER TABLE pnl_serie ADD COLUMN cpy VARCHAR(255)" : cmd.ExecuteNonQuery()
                            If existsCvt = False Then cmd.CommandText = "ALTER TABLE pnl_serie ADD COLUMN cvt SMALLINT UNSIGNED" : cmd.ExecuteNonQuery()
                            cmd.Dispose()
                        End If
                        ' Every remaining table, including pnl and pnl_serie after their columns
                        ' are ensured, is emptied completely and refilled from the system table
                        ' with the same name. That name must exist in the system database,
                        ' otherwise the INSERT raises an error that is not caught here.
                        Dim cd As New Data.OleDb.OleDbCommand("DELETE * FROM " + mainTables(i), cn) : cd.ExecuteNonQuery()
                        cd.CommandText = "INSERT INTO " + mainTables(i) + " SELECT * FROM [" + Path.Combine(cfg.DirSys, cDB_Sys) + "]." + mainTables(i) : cd.ExecuteNonQuery() : cd.Dispose()
                    End If
            End Select
        Next
        'cancello tutti gli impianti tranne gli ax
        'per ora
        If cpy = "AX" Then
            ' Dependent obj_sty_sts rows are deleted first, while the join to obj_sty can still
            ' find their style's cpy. Deleting obj_sty first would leave those rows with nothing
            ' to join to.
            Dim cdd As New Data.OleDb.OleDbCommand("DELETE obj_sty_sts.* FROM (obj_sty_sts INNER JOIN obj_sty ON obj_sty_sts.sty=obj_sty.id) WHERE cpy<>'AX'", cn) : cdd.ExecuteNonQuery()
            cdd.CommandText = "DELETE * FROM obj_sty WHERE cpy<>'AX'" : cdd.ExecuteNonQuery() : cdd.Dispose()
        End If

        'creo tabelle mancanti
        Dim cds As New Data.OleDb.OleDbCommand : cds.Connection = cn
        For i As Integer = 0 To missingTables.Count - 1
            ' SELECT INTO creates each missing table in the main database and fills it with the
            ' system rows in a single statement.
            cds.CommandText = "SELECT * INTO " + missingTables(i) + " FROM [" + Path.Combine(cfg.DirSys, cDB_Sys) + "]." + missingTables(i) : cds.ExecuteNonQuery()
        Next
        cds.Dispose()

        Dim pnlList As New ArrayList
        ' Panel ids are read from the system database's pnl table before cnSys is closed. The
        ' cnSys variable is then reused for each panel database.
        Dim cdr As New Data.OleDb.OleDbCommand("SELECT * FROM pnl", cnSys) : rd = cdr.ExecuteReader()
        Do While rd.Read : pnlList.Add(rd("id")) : Loop
        rd.Close() : cdr.Dispose()
        mEnvironment.EraseConnection(cnSys, False)

        'aggiungo la tabella txt al database pannello
        Dim dbPanel As String = ""
        For i As Integer = 0 To pnlList.Count - 1
            ' Each panel has its own database file named after its id in myCfg.DirSys. Example: id
            ' 12 gives DirSys\12.mdb. Ids with no such file are skipped.
            dbPanel = Path.Combine(mEnvironment.myCfg.DirSys, pnlList(i).ToString + ".mdb")
            If File.Exists(dbPanel) Then
                cnSys = New Data.OleDb.OleDbConnection
                mEnvironment.OpenConnection(dbPanel, cnSys)
                ' txt is a temporary table holding the main database's texts. struct.txt and
                ' tbl.txt are filled by matching lng to txt.id wherever lng>0, and the table is
                ' then dropped. Because of the LEFT JOIN, an lng with no matching text sets the
                ' field to Null. The CREATE fails if the panel database already has a txt table.
                cds = New Data.OleDb.OleDbCommand("CREATE TABLE txt (id INT, txt VARCHAR(255))", cnSys) : cds.ExecuteNonQuery()
                cds.CommandText = "INSERT INTO txt (id,txt) SELECT * FROM [" + cfg.PathDbMain + "].txt" : cds.ExecuteNonQuery()
                cds.CommandText = "UPDATE (struct LEFT JOIN txt ON struct.lng=txt.id) SET struct.txt=txt.txt WHERE struct.lng>0" : cds.ExecuteNonQuery()
                cds.CommandText = "UPDATE (tbl LEFT JOIN txt ON tbl.lng=txt.id) SET tbl.txt=txt.txt WHERE tbl.lng>0" : cds.ExecuteNonQuery()
                cds.CommandText = "DROP TABLE txt" : cds.ExecuteNonQuery() : cds.Dispose() : mEnvironment.EraseConnection(cnSys, False)
            End If
        Next
        ' The progress label shows text 1373 from GetTXT. The second LanguageImport call follows,
        ' and then the progress form closes.
        fPB.Label2.Text = mEnvironment.GetTXT(1373, cn) : System.Windows.Forms.Application.DoEvents()
        'importo txtsys in txt
        mOledb.LanguageImport(cfg, cn, False, True) : fPB.Close()

        '
        mEnvironment.OpenConnection(Path.Combine(cfg.DirSys, cDB_Sys), cnSys)
        ' Marking upg=1 makes the check at the top of AllineaDati exit on every later start.
        ' Setting it back to 0 in the system database runs the whole alignment again.
        Dim c As New Data.OleDb.OleDbCommand("UPDATE opt SET upg=1", cnSys) : c.ExecuteNonQuery() : c.Dispose()
        mEnvironment.EraseConnection(cnSys, False)
    End Sub
    ''' <summary>
    ''' The order matters. Paths are computed first, then folders and files are checked (which may
    ''' create the main database). Drawing defaults, general config and language follow, then the
    ''' connection is opened, the alignment runs, and the layout config is read last.
    ''' </summary>
    Sub Main()

        'myCpy
        mEnvironment.myCpy = "AX"

        'Command Line
        Dim cmdline As String = mEnvironment.GetCommandLine()

        'myCfg.TestMode
        mEnvironment.myCfg.TestMode = Val(mEnvironment.GetParameter(cmdline, "-test:")) <> 0


        mEnvironment.myCfg.DirExe = mEnvironment.GetDirExe
        ' Assuming DirExe has no trailing separator: C:\root\sw\bin gives DirSys C:\root\sw and
        ' parentDir C:\root. From those, DirData becomes C:\root\archive and DirImg becomes
        ' C:\root\sw\images.
        mEnvironment.myCfg.DirSys = IO.Directory.GetParent(mEnvironment.myCfg.DirExe).FullName

        Dim parentDir As String = IO.Directory.GetParent(mEnvironment.myCfg.DirSys).FullName
        mEnvironment.myCfg.SoftwareName = mEnvironment.GetSoftwareName(mEnvironment.myCpy)

        'default relative directory
        mEnvironment.myCfg.DirData = Path.Combine(parentDir, "archive")
        mEnvironment.myCfg.DirDataPanel = Path.Combine(mEnvironment.myCfg.DirData, "pnl")

        ' DirImg is derived from the first DirSys value, the executable's parent folder, before
        ' DirSys is replaced below. Moving this after the next assignment would move the images
        ' folder under system.
        mEnvironment.myCfg.DirImg = Path.Combine(mEnvironment.myCfg.DirSys, "images")
        mEnvironment.myCfg.DirImgSmall = Path.Combine(mEnvironment.myCfg.DirImg, "small")

        ' system is a sibling of archive under parentDir, and it must be set before the folder
        ' check that uses it.
        mEnvironment.myCfg.DirSys = Path.Combine(parentDir, "system")
        myCheckSetupProgramDirectories(mEnvironment.myCpy, mEnvironment.myCfg)

        ' Both databases are named obmain.mdb, one in archive and one in system. PathDbMain must
        ' be set before the file check, which copies the system database to it when it is missing.
        mEnvironment.myCfg.PathDbMain = Path.Combine(mEnvironment.myCfg.DirData, "obmain.mdb")
        mEnvironment.myCfg.PathDbSys = Path.Combine(mEnvironment.myCfg.DirSys, "obmain.mdb")
        myCheckSetupProgramFiles(mEnvironment.myCpy, mEnvironment.myCfg)
        '         

        '
        'default global config
        mCfg.myCfgDrawing.Font = New Font("AxFt01", 9, FontStyle.Regular)
        ' Every drawing font uses the AxFt01 family, in sizes 9 (regular and bold), 14 for headers
        ' and 7 for notes.
        mCfg.myCfgDrawing.FontBold = New Font("AxFt01", 9, FontStyle.Bold)
        mCfg.myCfgDrawing.HdrFont = New Font("AxFt01", 14, FontStyle.Regular)
        mCfg.myCfgDrawing.NoteFont = New Font("AxFt01", 7, FontStyle.Regular)
        mCfg.myCfgDrawing.BackColor = SystemColors.Control
        mCfg.myCfgDrawing.ForeColor = SystemColors.ControlText

        ' NoteBackColor is assigned three times in a row; only the last value,
        ' SystemColors.Control, takes effect.
        mCfg.myCfgDrawing.NoteBackColor = SystemColors.ControlLight
        mCfg.myCfgDrawing.NoteBackColor = SystemColors.ControlDarkDark
        mCfg.myCfgDrawing.NoteBackColor = SystemColors.Control
        mCfg.myCfgDrawing.NoteForeColor = SystemColors.ControlDarkDark

        '
        mCfg.Get_CfgGeneral(mEnvironment.myCfg.DirSys, mCfg.myCfgGeneral, "")
        '
        '
        'en/it/de/fr/es/rus/cze/hun/nl/rom/slo/chn/tur/ara/gre/hi/pol/por/ukr
        mEnvironment.myCfg.SoftwareLanguage = mCfg.Get_CfgLanguage(mEnvironment.myCfg.DirSys, "")
        '
        'apro connessione crypto per verificare database
        mEnvironment.OpenConnection(mEnvironment.myCfg.PathDbMain, mEnvironment.cnMain)
        ' If OpenConnection leaves cnMain as Nothing, End stops the application before anything
        ' uses the database. The same check follows the second open.
        If IsNothing(mEnvironment.cnMain) = True Then End

        'apro connessione database principale
        mEnvironment.OpenConnection(mEnvironment.myCfg.PathDbMain, mEnvironment.cnMain)
        If IsNothing(mEnvironment.cnMain) = True Then End

        ' DirCfg is set before AllineaDati runs.
        mEnvironment.myCfg.DirCfg = IO.Path.Combine(mEnvironment.myCfg.DirSys, "cfg")
        '
        AllineaDati(mEnvironment.myCpy, mEnvironment.myCfg, mEnvironment.cnMain)
        ' The layout configuration is read only after the alignment has finished.
        mCfg.Get_CfgLayout(mEnvironment.myCfg.DirSys, mCfg.myCfglayout, mEnvironment.myCpy)
    End Sub

#Region " -------------------------- Nuovo "
    ''' <summary>
    ''' Maps a type code to its table name. rubrica and rubrica_sys share rubrica. A negative code
    ''' matches no case, so only GetSQL, which takes Math.Abs first, accepts deleted-row codes.
    ''' </summary>
    Function GetTbl(ByVal aType As Integer) As String
        GetTbl = ""
        Select Case aType
            Case db.Anagrafiche.rubrica, db.Anagrafiche.rubrica_sys
                GetTbl = "rubrica"
            Case db.Anagrafiche.impianti
                GetTbl = "impianti"
            Case db.Anagrafiche.att
                GetTbl = "att"
            Case db.Anagrafiche.eolgroup
                GetTbl = "eolgroup"
            Case db.Anagrafiche.rpt
                GetTbl = "rpt"
            Case db.Anagrafiche.mdm
                GetTbl = "mdm"
            Case db.Anagrafiche.txt
                GetTbl = "txt"
            Case db.Anagrafiche.obj
                GetTbl = "obj"
            Case db.Anagrafiche.obj_map
                GetTbl = "obj_map"
            Case db.Anagrafiche.obj_sts
                GetTbl = "obj_sts"
            Case db.Anagrafiche.obj_cmd
                GetTbl = "obj_cmd"
            Case db.Anagrafiche.pnl
                GetTbl = "pnl"
            Case db.Anagrafiche.pnl_obj
                GetTbl = "pnl_obj"
            Case db.Anagrafiche.tbl
                GetTbl = "tbl"
            Case db.Anagrafiche.tblcalc
                GetTbl = "tblcalc"
            ' ev and the event types from ev_cat to ev_snt share the eol table. Unmatched types return "".
            Case db.Anagrafiche.ev, db.Anagrafiche.ev_cat To db.Anagrafiche.ev_snt
                GetTbl = "eol"
            Case db.Anagrafiche.obj_sty
                GetTbl = "obj_sty"
        End Select
    End Function
    ''' <summary>
    ''' The sign of aType selects the deleted filter: negative gives del&lt;&gt;0 (deleted rows),
    ''' anything else gives del&lt;=0. Example: -att gives "SELECT * FROM att WHERE del&lt;&gt;0".
    ''' Only the rubrica, impianti and att cases use that filter; the others return fixed SQL. An
    ''' unmatched code returns an empty string.
    ''' </summary>
    Function GetSQL(ByVal aType As Integer, Optional ByVal operid As Long = 0) As String

        GetSQL = ""
        '
        'filtro deleted
        If aType < 0 Then GetSQL += "del<>0" Else GetSQL += "del<=0"
        ' The absolute value makes both signs reach the same case.
        aType = Math.Abs(aType)
        Dim tmpSQL As String = ""
        Select Case aType
            Case db.Anagrafiche.rubrica
                'escludo sistema
                tmpSQL = "SELECT * FROM rubrica WHERE " + GetSQL + " AND lvl<>'" + mCrypto.DB_Crypto(eRubricaLevel.sys) + "'"
            Case db.Anagrafiche.rubrica_idr
                'solo il responsabile
                tmpSQL = "SELECT * FROM rubrica WHERE " + GetSQL + " AND id=" + operid.ToString
            Case db.Anagrafiche.rubrica_sys
                'solo sistema
                tmpSQL = "SELECT * FROM rubrica WHERE " + GetSQL + " AND lvl='" + mCrypto.DB_Crypto(eRubricaLevel.sys) + "'"
            Case db.Anagrafiche.impianti
                'eliminato  t.link,
                GetSQL = "impianti." + GetSQL
                tmpSQL = "SELECT impianti.*, rubrica.name AS cliente FROM (impianti LEFT JOIN rubrica ON impianti.idr=rubrica.id) WHERE " + GetSQL
            Case db.Anagrafiche.att
                tmpSQL = "SELECT * FROM att WHERE " + GetSQL
            Case db.Anagrafiche.eolgroup
                tmpSQL = "SELECT * FROM eolgroup"
            Case db.Anagrafiche.rpt
                ' The inner joins drop any rpt row lacking a matching eolgroup, rubrica or
                ' impianti row.
                tmpSQL = "SELECT rpt.*, eolgroup.txt, rubrica.name AS contatto, rubrica.to0, rubrica.gsm, rubrica.email, impianti.name AS impianto FROM (((rpt INNER JOIN eolgroup ON rpt.ideolgroup=eolgroup.id) INNER JOIN rubrica ON rpt.idr=rubrica.id) INNER JOIN impianti ON rpt.idI=impianti.id)"
            Case db.Anagrafiche.mdm
                tmpSQL = "SELECT * FROM mdm"
            Case db.Anagrafiche.txt
                tmpSQL = "SELECT * FROM txt"
            Case db.Anagrafiche.obj
                tmpSQL = "SELECT * FROM obj"
            Case db.Anagrafiche.obj_map
                ' obj is joined only for ordering: rows sort by obj.ord, then by their own
                ' obj_ord.
                tmpSQL = "SELECT obj_map.* FROM (obj_map LEFT JOIN obj ON obj_map.obj=obj.obj) ORDER BY obj.ord, obj_map.obj_ord"
            Case db.Anagrafiche.obj_sts
                tmpSQL = "SELECT obj_sts.* FROM (obj_sts LEFT JOIN obj ON obj_sts.obj=obj.obj) ORDER BY obj.ord, obj_sts.obj_ord"
            Case db.Anagrafiche.obj_cmd
                tmpSQL = "SELECT obj_cmd.* FROM (obj_cmd LEFT JOIN obj ON obj_cmd.obj=obj.obj) ORDER BY obj.ord, obj_cmd.obj_ord"
            Case db.Anagrafiche.pnl
                tmpSQL = "SELECT pnl.*, pnl_serie.txt AS serie FROM (pnl LEFT JOIN pnl_serie ON pnl.serie=pnl_serie.id)"
            Case db.Anagrafiche.pnl_obj
                tmpSQL = "(pnl_obj INNER JOIN obj ON pnl_obj.obj=obj.obj)"
                ' The join built in the previous statement becomes the FROM clause.
                tmpSQL = "SELECT pnl_obj.id, obj.ord, obj.obj, obj.txt, pnl_obj.maxi, pnl_obj.sb FROM " + tmpSQL
            Case db.Anagrafiche.tbl
                'tutte nn dell'impianto
                tmpSQL = "SELECT * FROM tbl WHERE idp=0"
            Case db.Anagrafiche.tblcalc
                tmpSQL = "SELECT * FROM tblcalc WHERE idp=0"
            ' All event codes share one base query. eol is inner-joined to category and protocol,
            ' left-joined to obj for the link text, and limited to ob<>0. The subtype then appends
            ' one filter. Example: ev_tms appends " AND eol.cat=3", since ONOFF is the third
            ' category.
            Case db.Anagrafiche.ev, db.Anagrafiche.ev_cat To db.Anagrafiche.ev_snt, db.Anagrafiche.evlg To db.Anagrafiche.evtsk
                tmpSQL = "(eol INNER JOIN eol_cat ON eol.cat=eol_cat.id)"
                tmpSQL = "(" + tmpSQL + " INNER JOIN eol_pro ON eol.prot=eol_pro.id)"
                tmpSQL = "(" + tmpSQL + " LEFT JOIN obj ON eol.obj=obj.obj)"
                tmpSQL = "SELECT eol.*, eol_pro.txt as protocollo, eol_cat.txt as categoria, eol_cat.backcolor, obj.txt AS link FROM " + tmpSQL + " WHERE eol.ob<>0"
                Select Case aType
                    'tipo dati
                    Case db.Anagrafiche.ev_cat
                        tmpSQL += " AND eol.cat=" & EolCategories.Allarmi
                    Case db.Anagrafiche.ev_target
                        'TARGET
                        tmpSQL += " AND eol.cat=" & EolCategories.Tecnici
                    Case db.Anagrafiche.ev_tms
                        'TIME
                        tmpSQL += " AND eol.cat=" & EolCategories.ONOFF
                    Case db.Anagrafiche.ev_col
                        tmpSQL += " AND eol.cat=" & EolCategories.Autotest
                    Case db.Anagrafiche.ev_cls
                        tmpSQL += " AND eol.cat=" & EolCategories.Vari
                    Case db.Anagrafiche.ev_dsc
                        tmpSQL += " AND eol.cat=" & EolCategories.Codici
                    Case db.Anagrafiche.ev_snt
                        tmpSQL += " AND eol.cat=" & EolCategories.Ripristini
                    Case db.Anagrafiche.evAtt
                        ' Keeps only events with a non-empty code_att.
                        tmpSQL += " AND eol.code_att<>''"
                    Case db.Anagrafiche.evlg
                        tmpSQL += " AND eol.prot=1"
                    Case db.Anagrafiche.evsm
                        tmpSQL += " AND eol.prot=4"
                    Case db.Anagrafiche.evtsk
                        tmpSQL += " AND eol.prot=0"
                End Select
            Case db.Anagrafiche.obj_sty
                ' obj is joined only so rows sort by obj.ord.
                tmpSQL = "SELECT obj_sty.* FROM (obj_sty LEFT JOIN obj ON obj_sty.obj=obj.obj) ORDER BY obj.ord"
        End Select
        GetSQL = tmpSQL
    End Function
#End Region

    ''' <summary>
    ''' Keeps a single fAnag window. The type name is compared in lower case; an open instance is
    ''' focused and returned, otherwise a new one is shown as a child of fParent.
    ''' </summary>
    Function OpenAnag(ByRef vCN As Data.OleDb.OleDbConnection, ByVal fParent As Form) As fAnag
        For Each f In Application.OpenForms
            If f.GetType.Name.ToLower = "fanag" Then f.Focus() : Return f
        Next
        '
        OpenAnag = New fAnag
        OpenAnag.MdiParent = fParent : OpenAnag.Show()
    End Function
    ''' <summary>
    ''' Walks backwards because Close removes the form from OpenForms, and a forward index would
    ''' skip the form that moves into its slot. Every open fPrgValAna form is closed.
    ''' </summary>
    Sub ClosePrgValAna(ByVal sPrgFile As String)
        Dim i = 0 : For i = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms.Item(i).GetType.Name.ToLower = "fprgvalana" Then Application.OpenForms.Item(i).Close()
        Next
    End Sub

    ''' <summary>
    ''' An empty or nonexistent path returns silently. .prg and .mem files open only if their first
    ''' byte is a panel id found in pnl. Any other extension is handed to the shell's default
    ''' handler.
    ''' </summary>
    Sub OpenFile(ByVal cpy As String, ByVal sPath As String, ByVal fParent As Form, Optional ByVal sAnagName As String = "", Optional ByVal sFavPath As String = "")

        If sPath = "" Then Exit Sub
        If IO.File.Exists(sPath) = False Then Exit Sub
        '
        Cursor.Current = Cursors.WaitCursor
        Select Case My.Computer.FileSystem.GetFileInfo(sPath).Extension.ToLower
            Case ".prg"
                Dim bPanelDataFile As Byte()
                bPanelDataFile = File.ReadAllBytes(sPath)
                '
                Dim sSQL As String
                sSQL = "(cpy LIKE '" + cpy + "%')"
                ' Example: first byte 7 and cpy AX give "SELECT id FROM pnl WHERE (id=7) AND (cpy
                ' LIKE 'AX%')". % is the OLE DB wildcard, so this matches cpy values starting with
                ' the code.
                sSQL = "SELECT id FROM pnl WHERE (id=" + bPanelDataFile(0).ToString + ") AND " + sSQL
                '
                Dim panelId As Long = Val(mEnvironment.GetFieldValue(sSQL, "id", mEnvironment.cnMain))
                ' The file opens only when the query returns the same id as byte 0. A single byte
                ' limits panel ids here to 0 to 255.
                If panelId = bPanelDataFile(0) Then
                    OpenPrg(sPath, fParent)
                Else
                    Dim msg As String = mEnvironment.GetTXT(816, mEnvironment.cnMain)
                    MsgBox(msg, MsgBoxStyle.OkOnly, mEnvironment.myCfg.SoftwareName)
                End If
            Case ".mem"
                'import memory file
                Dim bPanelDataFile As Byte()
                bPanelDataFile = File.ReadAllBytes(sPath)
                '
                Dim panelId As Long = Val(mEnvironment.GetFieldValue("SELECT id FROM pnl WHERE id=" + bPanelDataFile(0).ToString, "id", mEnvironment.cnMain))
                If panelId = bPanelDataFile(0) Then

                    ' The favourite file is optional. If it exists but its first byte names
                    ' another panel, its path is cleared and a message is shown, and the memory
                    ' file still opens without it.
                    If System.IO.File.Exists(sFavPath) Then
                        bPanelDataFile = File.ReadAllBytes(sFavPath)
                        If bPanelDataFile(0) <> panelId Then
                            sFavPath = ""
                            Dim msg As String = mEnvironment.GetTXT(2096, mEnvironment.cnMain)
                            MsgBox(msg, MsgBoxStyle.OkOnly, mEnvironment.myCfg.SoftwareName)
                        End If
                    End If

                    OpenMem(sPath, sFavPath, fParent)

                Else
                    Dim msg As String = mEnvironment.GetTXT(816, mEnvironment.cnMain)
                    MsgBox(msg, MsgBoxStyle.OkOnly, mEnvironment.myCfg.SoftwareName)
                End If
            Case Else
                ' The shell opens the file with the program registered for its extension.
                System.Diagnostics.Process.Start(sPath)
        End Select
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Keeps one fPrg per file path; myprgfile is reached through late binding on the open form.
    ''' </summary>
    Function OpenPrg(ByVal prgpath As String, ByVal fParent As Form) As fPrg
        For Each f In Application.OpenForms
            If f.GetType.Name.ToLower = "fprg" Then
                If f.myprgfile = prgpath Then f.Focus() : Return f
            End If
        Next
        '
        OpenPrg = New fPrg
        OpenPrg.myPrgFile = prgpath : OpenPrg.MdiParent = fParent : OpenPrg.Show()
    End Function
    Function OpenMem(ByVal mempath As String, ByVal prgpath As String, ByVal fParent As Form) As fMem
        For Each f In Application.OpenForms
            If f.GetType.Name.ToLower = "fmem" Then
                ' The key is the pair of paths, so the same memory file with a different favourite
                ' file opens a second window. And evaluates both comparisons.
                If f.mymemfile = mempath And f.myprgfile = prgpath Then f.Focus() : Return f
            End If
        Next
        '
        OpenMem = New fMem
        OpenMem.myPrgFile = prgpath : OpenMem.myMemFile = mempath
        OpenMem.MdiParent = fParent : OpenMem.Show()
    End Function

    ''' <summary>
    ''' Tag caches the applied size as text, so a repeated request returns early. Sizes other than
    ''' 16 and 48 become 32; for example, 24 becomes 32. The Tag check runs before that coercion.
    ''' </summary>
    Sub Set_Toolbar_Size(ByVal tlb As ToolStrip, ByVal iconsize As Integer)
        If Val(tlb.Tag) = iconsize Then Exit Sub
        If iconsize <> 16 And iconsize <> 48 Then iconsize = 32
        tlb.ImageScalingSize = New Size(iconsize, iconsize)
        For i = 0 To tlb.Items.Count - 1
            ' Switching to None and then back to SizeToFit makes each item rescale to the new
            ' ImageScalingSize.
            tlb.Items(i).ImageScaling = ToolStripItemImageScaling.None
            tlb.Items(i).ImageScaling = ToolStripItemImageScaling.SizeToFit
        Next
        tlb.Tag = iconsize.ToString
    End Sub
    ''' <summary>
    ''' mdi is used as a Boolean, and the main toolbar is visible in MDI mode. RevertTlb runs before
    ''' each merge, so merges from earlier active children do not pile up.
    ''' </summary>
    Sub Set_MainToolbar_MDI(ByVal mdi As Integer)
        fMain.tlb.Visible = mdi
        '
        If IsNothing(fMain.ActiveMdiChild) = False And mdi Then
            Select Case LCase(fMain.ActiveMdiChild.Name)
                Case "fanag"
                    Dim f As fAnag = fMain.ActiveMdiChild
                    fMain.RevertTlb()
                    ToolStripManager.Merge(f.tlb, fMain.tlb)
                Case "fprg"
                    Dim f As fPrg = fMain.ActiveMdiChild
                    fMain.RevertTlb()
                    ToolStripManager.Merge(f.tlb, fMain.tlb)
                Case "fmem"
                    Dim f As fMem = fMain.ActiveMdiChild
                    fMain.RevertTlb()
                    ToolStripManager.Merge(f.tlb, fMain.tlb)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Not is applied to the Integer bitwise, so callers must pass 0 or -1 (True). 0 shows the
    ''' child toolbar and -1 hides it in favour of the merged main toolbar.
    ''' </summary>
    Sub Set_Toolbar_MDI(ByVal tlb As ToolStrip, ByVal mdi As Integer)
        tlb.Visible = Not mdi
    End Sub
    Sub Set_MainMenu_MDI(ByVal mdi As Integer)
        ' OpenForms includes the main form, so the separator and the close-child item appear only
        ' once a child is open.
        fMain.mnuSep.Visible = Application.OpenForms.Count > 1
        fMain.mnuCloseMdiChild.Visible = Application.OpenForms.Count > 1
    End Sub
    ''' <summary>
    ''' Hides the child menu and prepares it for merging into the main menu. Its first item uses
    ''' MatchOnly, so it merges into the main item with the same text, and its entries are inserted
    ''' at their own indexes. The other top-level items are inserted at their positions. A menu with
    ''' no items is only hidden.
    ''' </summary>
    Sub Set_Menu_MDI(ByVal mnu As MenuStrip, ByVal mdi As Integer)
        mnu.AllowMerge = True
        mnu.Visible = False

        If mnu.Items.Count = 0 Then Exit Sub
        ' The first item must be a ToolStripMenuItem, or this conversion fails.
        Dim fileToolStripMenuItem As ToolStripMenuItem = mnu.Items(0)
        fileToolStripMenuItem.MergeAction = MergeAction.MatchOnly
        '
        For i = 0 To fileToolStripMenuItem.DropDownItems.Count - 1
            fileToolStripMenuItem.DropDownItems(i).MergeAction = MergeAction.Insert
            fileToolStripMenuItem.DropDownItems(i).MergeIndex = i
        Next
        For i = 1 To mnu.Items.Count - 1
            mnu.Items.Item(i).MergeAction = MergeAction.Insert
            mnu.Items.Item(i).MergeIndex = i
        Next
    End Sub

    ''' <summary>
    ''' In MDI mode only the main toolbar, which carries the merged items, is resized. Otherwise
    ''' each child's own toolbar is resized, with layout suspended so it is redrawn once.
    ''' </summary>
    Sub Set_TLB(ByVal iconsize As Integer, ByVal mdi As Integer)
        If mdi Then Set_Toolbar_Size(fMain.tlb, iconsize) : Exit Sub
        '
        For Each f In Application.OpenForms
            Select Case LCase(f.name)
                Case "fanag"
                    Dim f1 As fAnag = f
                    f1.SuspendLayout() : Set_Toolbar_Size(f1.tlb, iconsize) : f1.ResumeLayout()
                Case "fprg"
                    Dim f1 As fPrg = f
                    f1.SuspendLayout() : Set_Toolbar_Size(f1.tlb, iconsize) : f1.ResumeLayout()
                Case "fmem"
                    Dim f1 As fMem = f
                    f1.SuspendLayout() : Set_Toolbar_Size(f1.tlb, iconsize) : f1.ResumeLayout()
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The main menu and main toolbar are set first. Then each child's menu and toolbar are set,
    ''' and finally the active child is refreshed.
    ''' </summary>
    Sub Set_MDI(ByVal mdi As Integer)

        fMain.SuspendLayout()
        Set_MainMenu_MDI(mdi)
        Set_MainToolbar_MDI(mdi)

        'CHILD
        For Each f In Application.OpenForms
            Select Case LCase(f.name)
                Case "fanag"
                    Dim f1 As fAnag = f
                    f1.SuspendLayout() : Set_Menu_MDI(f1.mnu, mdi) : Set_Toolbar_MDI(f1.tlb, mdi) : f1.ResumeLayout()
                Case "fprg"
                    Dim f1 As fPrg = f
                    f1.SuspendLayout() : Set_Menu_MDI(f1.mnu, mdi) : Set_Toolbar_MDI(f1.tlb, mdi) : f1.ResumeLayout()
                Case "fmem"
                    Dim f1 As fMem = f
                    f1.SuspendLayout() : Set_Menu_MDI(f1.mnu, mdi) : Set_Toolbar_MDI(f1.tlb, mdi) : f1.ResumeLayout()
            End Select
        Next
        '
        'updating loc
        Dim fActive As Form = fMain.ActiveMdiChild
        If fActive IsNot Nothing Then
            ' The location is saved before Hide and Show and restored afterwards, so refreshing
            ' the active child leaves it where it was.
            Dim ptLoc As Point = fActive.Location
            fActive.Hide() : fActive.Show() : fActive.Location = ptLoc
        End If
        fMain.ResumeLayout()
    End Sub
End Module
