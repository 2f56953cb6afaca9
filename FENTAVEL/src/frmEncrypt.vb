''' <summary>
''' Splits employee records out of the main database into a separate one, storing each password as
''' the bytes returned by tDes.Encrypt, and also rebuilds the patient table so that six of its
''' columns are stored the same way. The Encrypt button checks the chosen folder for IRF.MDB,
''' creates an empty EMP.MDB, and then calls createNewEmpTab. That routine creates the new EMPLOYEE
''' table, copies the rows into it and drops the old table. The patient routine works in a set
''' order: it fills PATIENTS2, drops PATIENTS, and RenamePatientTable copies the rows back under the
''' old name. Each step opens its own connection from ModuleDataConn or the DataPath setting, and
''' each step reports its own error and stops, so work already done stays in place.
''' </summary>
Public Class frmEncrypt

    ''' <summary>
    ''' Setting Checked to True raises CheckedChanged if the box was unchecked, which fills txtLoc
    ''' with the DataPath setting, so the form opens pointed at the default folder.
    ''' </summary>
    Private Sub frmEncrypt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkDefLoc.Checked = True
        chkDefLoc.Visible = False
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking, so any change of the box writes the DataPath setting
    ''' back into txtLoc, and that in turn raises txtLoc_TextChanged.
    ''' </summary>
    Private Sub chkDefLoc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefLoc.CheckedChanged
        txtLoc.Text = My.Settings.DataPath
    End Sub

    Private Sub txtLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoc.TextChanged
        ' Only the typed text is upper-cased, so a match needs the setting to be stored in upper
        ' case; e.g. with DataPath "C:\DATA", typing "c:\data" keeps the box checked, while a
        ' setting of "C:\Data" never matches.
        If UCase(txtLoc.Text) <> My.Settings.DataPath Then
            chkDefLoc.Checked = False
        Else
            chkDefLoc.Checked = True
        End If
    End Sub

    Private Sub btnEnc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnc.Click
        ' The folder is taken as typed, and a trailing backslash is added below when missing so
        ' file names can be appended, e.g. "C:\Data" becomes "C:\Data\"; an empty box makes
        ' Substring throw, since the start index would be -1.
        Dim loc As String = txtLoc.Text

        'Find Location of other files
        If loc.Substring(loc.Length - 1, 1) <> "\" Then
            loc = loc & "\"
        End If

        MessageBox.Show("The first step will extract the current employee information into it's own database file called EMP.MDB.", "Step One", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Checks run outermost first: folder, then IRF.MDB, then an existing EMP.MDB; each failed
        ' check shows its message and leaves the form open, except a declined overwrite, which
        ' closes it.
        If IO.Directory.Exists(loc) = True Then
            If IO.File.Exists(loc & "IRF.MDB") = True Then
                If IO.File.Exists(loc & "EMP.MDB") = True Then
                    If MessageBox.Show("EMP.MDB appears to already exist here.  Would you like to overwrite it?", "Overwrite?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' oldEmpTabExists is only asked after the user agrees to overwrite, and
                        ' the existing EMP.MDB is deleted only when it returns True, so an empty
                        ' source leaves the old file untouched.
                        If oldEmpTabExists() = True Then
                            IO.File.Delete(loc & "EMP.MDB")
                            ' CreateAccessDatabase shows its own errors and its Boolean result is
                            ' not checked here, so the flow still reaches createNewEmpTab if the
                            ' file could not be made.
                            CreateAccessDatabase(loc & "EMP.MDB")
                        ElseIf oldEmpTabExists() = False Then
                            MessageBox.Show("There appears to be no employee information in the current IRF.MDB database to build a new EMP.MDB database with.  It is possible another user has upgraded this database already. This process will now quit.", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("Process aborted due to existing EMP.MDB file.  Check the contents of this file.", "Process Aborted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    ' With no EMP.MDB present, the empty file is made without a prompt and without
                    ' calling oldEmpTabExists.
                    CreateAccessDatabase(loc & "EMP.MDB")
                End If
            Else
                MessageBox.Show("Location provided does not contain the IRF.MDB file needed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            MessageBox.Show("Location provided does not exist.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Reached only after one of the branches above created EMP.MDB; createNewEmpTab reports
        ' its own failures and returns normally, so the form closes either way.
        createNewEmpTab()
        Me.Close()

    End Sub


  ''' <summary>
  ''' Rebuilds PATIENTS so that IRF4, IRF5A, IRF5B, IRF2, IRF3 and IRF7 hold the bytes from
  ''' tDes.Encrypt instead of text. Rows go into a new PATIENTS2, PATIENTS is dropped, and
  ''' RenamePatientTable copies PATIENTS2 back under the old name. Each stage exits on error, so a
  ''' failure leaves the tables as the last finished stage left them.
  ''' </summary>
  Public Sub encryptCurrentPatTab()
    Dim strCreatePatTable As String = ""
    ' This schema matches the one RenamePatientTable creates, column for column, because its
    ' INSERT ... SELECT * lines up columns by position; a change here must be made in both places.
    strCreatePatTable = "CREATE TABLE PATIENTS2 (FU_PATID varChar(6), IRF4 OLEObject, IRFMIDINIT varChar(1), IRF5A OLEObject, IRFSUFFIX varChar(3), IRF8 varChar(1), IRF6 varChar(10), IRF9 varChar(6), IRF7 OLEObject, IRF2 OLEObject, IRF3 OLEObject, IRF10 varChar(2), IRF11 varChar(5), UNIT varChar(6), IRF5B OLEObject, DELETED YesNo, FAC_DOC_CD varChar(8), ARCHIVED varChar(1), ARC_ID Number, LAST_ASMT_ID Number, PRIMARY KEY(FU_PATID))"
    Try
      Dim conPat2 As New OleDb.OleDbConnection(ModuleDataConn)
      conPat2.Open()
      Dim cmdPat2 As New OleDb.OleDbCommand(strCreatePatTable, conPat2)
      cmdPat2.ExecuteNonQuery()
      conPat2.Close()
    Catch ex As Exception
      ' Creating PATIENTS2 fails if that table already exists, so a repeated run stops here before
      ' any data is read.
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      Exit Sub
    End Try

    ' In-memory copy of PATIENTS2. Its column names and .NET types mirror the CREATE TABLE above
    ' so the adapter can map each column: OLEObject to Byte(), YesNo to Boolean, Number to Int32,
    ' and text to String.
    Dim dtPat2 As New DataTable("PATIENTS2")
    Dim strTp As Type = GetType(System.String)
    Dim intTp As Type = GetType(System.Int32)
    Dim btTp As Type = GetType(System.Byte)
    Dim blnTp As Type = GetType(System.Boolean)

    'First Column is created
    Dim clmnFUPATID As New DataColumn("FU_PATID") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnFUPATID)
    'Second Column is created
    Dim clmnIRF4 As New DataColumn("IRF4")
    clmnIRF4.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF4)
    'Third Column is created
    Dim clmnIRFMIDINIT As New DataColumn("IRFMIDINIT") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRFMIDINIT)
    'Forth Column is created
    Dim clmnIRF5A As New DataColumn("IRF5A")
    clmnIRF5A.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF5A)
    'Fifth Column is created
    Dim clmnIRFSUFFIX As New DataColumn("IRFSUFFIX") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRFSUFFIX)
    'Sixth Column is created
    Dim clmnIRF8 As New DataColumn("IRF8") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRF8)
    'Seventh Column is created
    Dim clmnIRF6 As New DataColumn("IRF6") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRF6)
    'Eigth Column is created
    Dim clmnIRF9 As New DataColumn("IRF9") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRF9)
    'Ninth Column is created
    Dim clmnIRF7 As New DataColumn("IRF7")
    clmnIRF7.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF7)
    'Tenth Column is created
    Dim clmnIRF2 As New DataColumn("IRF2")
    clmnIRF2.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF2)
    'Eleventh Column is created
    Dim clmnIRF3 As New DataColumn("IRF3")
    clmnIRF3.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF3)
    'Twelveth Column is created
    Dim clmnIRF10 As New DataColumn("IRF10") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRF10)
    'Thirteenth Column is created
    Dim clmnIRF11 As New DataColumn("IRF11") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnIRF11)
    'Fourteenth Column is created
    Dim clmnUNIT As New DataColumn("UNIT") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnUNIT)
    'Fifteenth Column is created
    Dim clmnIRF5B As New DataColumn("IRF5B")
    clmnIRF5B.DataType = System.Type.GetType("System.Byte[]")
    dtPat2.Columns.Add(clmnIRF5B)
    'Sixteenth Column is created
    Dim clmnDELETED As New DataColumn("DELETED") With {.DataType = blnTp}
    dtPat2.Columns.Add(clmnDELETED)
    'Seventeenth Column is created
    Dim clmnFAC_DOC_CD As New DataColumn("FAC_DOC_CD") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnFAC_DOC_CD)
    'Eigthteenth Column is created
    Dim clmnARCHIVED As New DataColumn("ARCHIVED") With {.DataType = strTp}
    dtPat2.Columns.Add(clmnARCHIVED)
    'Ninteenth Column is created
    Dim clmnARC_ID As New DataColumn("ARC_ID") With {.DataType = intTp}
    dtPat2.Columns.Add(clmnARC_ID)
    'Twentieth Column is created
    Dim clmnLAST_ASMT_ID As New DataColumn("LAST_ASMT_ID") With {.DataType = intTp}
    dtPat2.Columns.Add(clmnLAST_ASMT_ID)


    Dim localCon As New OleDb.OleDbConnection(ModuleDataConn)
    localCon.Open()
    Dim cmdPat As New OleDb.OleDbCommand("SELECT * FROM PATIENTS", localCon)
    Dim rdPat As OleDb.OleDbDataReader = cmdPat.ExecuteReader
    Dim FU_PATID As String
    Dim IRF4 As String
    Dim IRFMIDINIT As String
    Dim IRF5A As String
    Dim IRFSUFFIX As String
    Dim IRF8 As String
    Dim IRF6 As String
    Dim IRF9 As String
    Dim IRF7 As String
    Dim IRF2 As String
    Dim IRF3 As String
    Dim IRF10 As String
    Dim IRF11 As String
    Dim UNIT As String
    Dim IRF5B As String
    Dim DELETED As String
    Dim FAC_DOC_CD As String
    Dim ARCHIVED As String
    Dim ARC_ID As String
    Dim LAST_ASMT_ID As String
    ' Nullable Integer slots for the two Number columns; a DBNull in the source is turned into 0
    ' below before being stored in the row.
    Dim Int_ARC_ID As Integer?
    Dim Int_LAST_ASMT_ID As Integer?

    Dim strMaster As String = ""
    Dim conMaster As String = ModuleDataConn
    Dim cmdCon As New OleDb.OleDbConnection(conMaster)
    Dim cmd As New OleDb.OleDbCommand
    Dim tDes As New TripleDES

    Try
      While rdPat.Read

        ' ToString turns a DBNull field into an empty string, so null text columns are copied as
        ' empty strings and null encrypted columns are encrypted from an empty string.
        FU_PATID = rdPat.Item("fu_patID").ToString()
        IRF4 = rdPat.Item("irf4").ToString()
        IRFMIDINIT = rdPat.Item("irfmidinit").ToString()
        IRF5A = rdPat.Item("irf5a").ToString()
        IRFSUFFIX = rdPat.Item("irfsuffix").ToString()
        IRF8 = rdPat.Item("irf8").ToString()
        IRF6 = rdPat.Item("irf6").ToString()
        IRF9 = rdPat.Item("irf9").ToString()
        IRF7 = rdPat.Item("irf7").ToString()
        IRF2 = rdPat.Item("irf2").ToString()
        IRF3 = rdPat.Item("irf3").ToString()
        IRF10 = rdPat.Item("irf10").ToString()
        IRF11 = rdPat.Item("irf11").ToString()
        UNIT = rdPat.Item("unit").ToString()
        IRF5B = rdPat.Item("irf5b").ToString()
        DELETED = rdPat.Item("deleted").ToString()
        FAC_DOC_CD = rdPat.Item("fac_doc_cd").ToString()
        ARCHIVED = rdPat.Item("archived").ToString()
        ARC_ID = rdPat.Item("arc_id").ToString()
        LAST_ASMT_ID = rdPat.Item("last_asmt_id").ToString()

        ' CInt on the empty string from a null field would throw, hence the DBNull test first;
        ' e.g. a null arc_id gives 0, and "17" gives 17.
        If rdPat.Item("arc_id") Is DBNull.Value Then
          Int_ARC_ID = 0
        Else
          Int_ARC_ID = CInt(ARC_ID)
        End If

        If rdPat.Item("last_asmt_id") Is DBNull.Value Then
          Int_LAST_ASMT_ID = 0
        Else
          Int_LAST_ASMT_ID = CInt(LAST_ASMT_ID)
        End If

        Dim Irf5bBytes() As Byte
        Dim Irf4Bytes() As Byte
        Dim Irf5aBytes() As Byte
        Dim Irf2Bytes() As Byte
        Dim Irf7Bytes() As Byte
        Dim Irf3Bytes() As Byte

        ' Only these six columns are encrypted; all other fields pass through as read.
        Irf5bBytes = tDes.Encrypt(IRF5B)
        Irf4Bytes = tDes.Encrypt(IRF4)
        Irf5aBytes = tDes.Encrypt(IRF5A)
        Irf2Bytes = tDes.Encrypt(IRF2)
        Irf7Bytes = tDes.Encrypt(IRF7)
        Irf3Bytes = tDes.Encrypt(IRF3)

        Dim dtRow As DataRow = dtPat2.NewRow()
        dtRow.Item("FU_PATID") = FU_PATID
        dtRow.Item("IRF4") = Irf4Bytes
        dtRow.Item("IRFMIDINIT") = IRFMIDINIT
        dtRow.Item("IRF5A") = Irf5aBytes
        dtRow.Item("IRFSUFFIX") = IRFSUFFIX
        dtRow.Item("IRF8") = IRF8
        dtRow.Item("IRF6") = IRF6
        dtRow.Item("IRF9") = IRF9
        dtRow.Item("IRF7") = Irf7Bytes
        dtRow.Item("IRF2") = Irf2Bytes
        dtRow.Item("IRF3") = Irf3Bytes
        dtRow.Item("IRF10") = IRF10
        dtRow.Item("IRF11") = IRF11
        dtRow.Item("UNIT") = UNIT
        dtRow.Item("IRF5B") = Irf5bBytes
        dtRow.Item("DELETED") = DELETED
        dtRow.Item("FAC_DOC_CD") = FAC_DOC_CD
        dtRow.Item("ARCHIVED") = ARCHIVED
        dtRow.Item("ARC_ID") = Int_ARC_ID
        dtRow.Item("LAST_ASMT_ID") = Int_LAST_ASMT_ID
        ' Rows are only buffered in memory here, and nothing reaches PATIENTS2 until the adapter's
        ' Update below, so every row of PATIENTS is held at once.
        dtPat2.Rows.Add(dtRow)
      End While

      localCon.Close()
    Catch ex As Exception
      ' A read or conversion error stops here, with PATIENTS2 created but still empty and PATIENTS
      ' unchanged.
      MessageBox.Show("Error: " & ControlChars.CrLf & ex.Message & ex.ToString)
      rdPat.Close()
      localCon.Close()
      Exit Sub
    End Try

    ' dtPat2 keeps the name PATIENTS2, so the Fill below targets this same table. Because
    ' PATIENTS2 was just created, Fill adds no rows, and Update then sends one INSERT built by the
    ' command builder for each row still in the Added state.
    Dim dsSave As New DataSet
    'Due to the connection loop, we'll limit the addition of our table to the end of the while statement (memory is usually limited)
    dsSave.Tables.Add(dtPat2)

    'Here we'll create a new connection object
    Using conSave As New OleDb.OleDbConnection(ModuleDataConn)

      'Create our adapter with a select statement
      Dim adpSave As New OleDb.OleDbDataAdapter With {.SelectCommand = New OleDb.OleDbCommand("SELECT * FROM PATIENTS2", conSave)}

      'With the builder,  
      '-you can dynamically retrieve the rest of the select, delete, and update statements 
      Dim bldSave As New OleDb.OleDbCommandBuilder(adpSave)

      '...We'll open the connection we just built
      conSave.Open()

      '...Fill the dataset with the records from our Table in MS Access
      adpSave.Fill(dsSave, "PATIENTS2")

      '...Dynamically retrieve the rest of the statements  (the builders job has been completed)
      bldSave.GetUpdateCommand()

      '...Write the records in our dataset back to the table
      adpSave.Update(dsSave, "PATIENTS2")

    End Using

    'Convert ARC_ID to NULL in destination table.
    Try
      ' Undoes the null-to-0 substitution for ARC_ID only: a null arc_id written as 0 becomes NULL
      ' again, but so does any source arc_id that really was 0, while LAST_ASMT_ID keeps 0 for
      ' former nulls.
      Dim localCon1 As New OleDb.OleDbConnection(ModuleDataConn)
      localCon1.Open()
      Dim cmdCJ As New OleDb.OleDbCommand("UPDATE PATIENTS2 SET ARC_ID=NULL WHERE ARC_ID = 0", localCon1)
      cmdCJ.ExecuteNonQuery()
      localCon1.Close()
    Catch ex As Exception
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      Exit Sub
    End Try

    Try
      Dim localCon2 As New OleDb.OleDbConnection(ModuleDataConn)
      localCon2.Open()
      ' PATIENTS must be gone before RenamePatientTable runs, because its first step creates a
      ' table with that name; if this drop fails, the encrypted rows stay only in PATIENTS2.
      Dim cmdCR As New OleDb.OleDbCommand("DROP TABLE PATIENTS", localCon2)
      cmdCR.ExecuteNonQuery()
      localCon2.Close()
    Catch ex As Exception
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      Exit Sub
    End Try

    ' Reached only after a successful drop; RenamePatientTable shows its own errors and does not
    ' tell this method whether it succeeded.
    RenamePatientTable()
    dtPat2.Dispose()
  End Sub


  ''' <summary>
  ''' Creates EMPLOYEE in the database named by DataPath plus EmpModuleName plus ".mdb", copies
  ''' every row of the old EMPLOYEE table from ModuleDataConn into it with PASSWORD encrypted, then
  ''' drops the old table. The drop runs only if all inserts succeed, so an error mid-copy leaves
  ''' the old table intact and the new one partly filled.
  ''' </summary>
  Public Sub createNewEmpTab()
    Dim strSQL As String = ""

    ' PASSWORD is bracketed because it is a reserved word in Jet SQL; it is an OLEObject column so
    ' it can hold the encrypted bytes.
    strSQL = "CREATE TABLE EMPLOYEE (LOGNAME varChar(8), [PASSWORD] OLEObject, FULLNAME varChar(25), LOCATION varChar(6), LOGINTIME varChar(8), PHONE varChar(8), PRIORITY varChar(1), ISON varChar(1), CFGFILE varChar(8), LOGOUTTIME varChar(8), DOSTIME varChar(8), IV_REVIEW varChar(1), LASTCASE varChar(12), CURRCASE varChar(12), SPECIALFLAG Number, TAG Memo, FIRSTNAME varChar(12), MIDDLEINIT varChar(1), LASTNAME varChar(18), TITLE varChar(20))"
    Dim cmd As OleDb.OleDbCommand
    Dim con As OleDb.OleDbConnection = Nothing
    Try
      ' If that database already has an EMPLOYEE table, CREATE TABLE fails and the method returns
      ' before copying anything.
      con = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(My.MySettings.Default.DataPath) & EmpModuleName & ".mdb")
      con.Open()

      cmd = New OleDb.OleDbCommand(strSQL, con)
      cmd.ExecuteNonQuery()

      con.Close()

    Catch ex As Exception
      If con IsNot Nothing Then con.Close()
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      Exit Sub
    End Try

    '-Needed Variables for this part...

    Dim strLOGNAME, strFULLNAME, strLOCATION, strLOGINTIME, strPHONE, strPRIORITY, strISON, strCFGFILE, strLOGOUTTIME As String
    Dim strDOSTIME, strIV_REVIEW, strLASTCASE, strCURRCASE, strSPECIALFLAG, strTAG As String
    Dim strFIRSTNAME, strMIDDLEINIT, strLASTNAME, strTITLE As String
    Dim strPword As String
    Dim bytPword As Byte()
    Dim prmEmpPword As OleDb.OleDbParameter


    'Second part: Retrieve record values from the old EMPLOYEE table

    Try

      Dim CurrentConnection As New OleDb.OleDbConnection(ModuleDataConn)

      'open the new connection we just built
      CurrentConnection.Open()
      'fill dataset with the records from our Table in MS Access
      Dim cmdSearchIRF As New OleDb.OleDbCommand("SELECT * FROM EMPLOYEE", CurrentConnection)
      Dim rdIRF As OleDb.OleDbDataReader = cmdSearchIRF.ExecuteReader

      ' Same connection string as the CREATE TABLE above, so the inserts reach the table just
      ' made; this connection is opened and closed again for each row.
      Dim conMaster As String = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & Share.QualifyPath(My.MySettings.Default.DataPath) & EmpModuleName & ".mdb"
      Dim conEmp As New OleDb.OleDbConnection(conMaster)
      Dim cmnd1 As New OleDb.OleDbCommand
      Dim strMaster As String = ""
      Dim tDes As New TripleDES

      While rdIRF.Read

        'NOTE: Reading from the Original Database
        strLOGNAME = rdIRF.Item("LOGNAME").ToString()
        ' Read as text; a null password becomes an empty string and is encrypted as such.
        strPword = rdIRF.Item("PASSWORD").ToString()
        strISON = rdIRF.Item("ISON").ToString()
        strLOGINTIME = rdIRF.Item("LOGINTIME").ToString()
        strLOCATION = rdIRF.Item("LOCATION").ToString()
        strPHONE = rdIRF.Item("PHONE").ToString()
        strCURRCASE = rdIRF.Item("CURRCASE").ToString()
        strFULLNAME = rdIRF.Item("FULLNAME").ToString()
        strPRIORITY = rdIRF.Item("PRIORITY").ToString()
        strCFGFILE = rdIRF.Item("CFGFILE").ToString()
        strLOGOUTTIME = rdIRF.Item("LOGOUTTIME").ToString()
        strDOSTIME = rdIRF.Item("DOSTIME").ToString()
        strIV_REVIEW = rdIRF.Item("IV_REVIEW").ToString()
        strLASTCASE = rdIRF.Item("LASTCASE").ToString()
        strSPECIALFLAG = rdIRF.Item("SPECIALFLAG").ToString()
        strFIRSTNAME = rdIRF.Item("FIRSTNAME").ToString()
        strMIDDLEINIT = rdIRF.Item("MIDDLEINIT").ToString()
        strLASTNAME = rdIRF.Item("LASTNAME").ToString()
        strTITLE = rdIRF.Item("TITLE").ToString()
        strTAG = rdIRF.Item("TAG").ToString()


        bytPword = tDes.Encrypt(strPword)
        ' A new parameter for each row carries that row's encrypted bytes; Parameters.Clear below
        ' removes the previous row's parameter before this one is added.
        prmEmpPword = New OleDb.OleDbParameter("@pword", bytPword)

        strMaster = "INSERT INTO EMPLOYEE (LOGNAME, [PASSWORD], FULLNAME, LOCATION, LOGINTIME, PHONE, PRIORITY, ISON, CFGFILE, LOGOUTTIME, DOSTIME, IV_REVIEW, LASTCASE, CURRCASE, SPECIALFLAG, TAG, FIRSTNAME, MIDDLEINIT, LASTNAME, TITLE) VALUES (@logname, @pword, @fullname, @location, @logintime, @phone, @priority, @ison, @cfgfile, @logouttime, @dostime, @ivreview, @lastcase, @currcase, @specialflag, @tag, @firstname, @middleinit, @lastname, @title)"

        Try
          cmnd1.Connection = conEmp
          cmnd1.Connection.Open()
          cmnd1.CommandText = strMaster
          cmnd1.Parameters.Clear()
          ' The OleDb provider binds parameters by position, not by name, so these Add calls must
          ' follow the column order of the VALUES list exactly; moving one line would shift values
          ' into the wrong columns.
          cmnd1.Parameters.AddWithValue("@logname", strLOGNAME)
          cmnd1.Parameters.Add(prmEmpPword)
          cmnd1.Parameters.AddWithValue("@fullname", strFULLNAME)
          cmnd1.Parameters.AddWithValue("@location", strLOCATION)
          cmnd1.Parameters.AddWithValue("@logintime", strLOGINTIME)
          cmnd1.Parameters.AddWithValue("@phone", strPHONE)
          cmnd1.Parameters.AddWithValue("@priority", strPRIORITY)
          cmnd1.Parameters.AddWithValue("@ison", strISON)
          cmnd1.Parameters.AddWithValue("@cfgfile", strCFGFILE)
          cmnd1.Parameters.AddWithValue("@logouttime", strLOGOUTTIME)
          cmnd1.Parameters.AddWithValue("@dostime", strDOSTIME)
          cmnd1.Parameters.AddWithValue("@ivreview", strIV_REVIEW)
          cmnd1.Parameters.AddWithValue("@lastcase", strLASTCASE)
          cmnd1.Parameters.AddWithValue("@currcase", strCURRCASE)
          cmnd1.Parameters.AddWithValue("@specialflag", strSPECIALFLAG)
          cmnd1.Parameters.AddWithValue("@tag", strTAG)
          cmnd1.Parameters.AddWithValue("@firstname", strFIRSTNAME)
          cmnd1.Parameters.AddWithValue("@middleinit", strMIDDLEINIT)
          cmnd1.Parameters.AddWithValue("@lastname", strLASTNAME)
          cmnd1.Parameters.AddWithValue("@title", strTITLE)
          cmnd1.ExecuteNonQuery()

          conEmp.Close()
        Catch ex As Exception
          ' An insert error, such as a value too long for its column, closes all three connections
          ' and returns before the drop, leaving the rows inserted so far in the new table.
          Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
          conEmp.Close()
          rdIRF.Close()
          CurrentConnection.Close()
          Exit Sub
        End Try
      End While

      CurrentConnection.Close()

    Catch ex As Exception
      ' Reached if the old EMPLOYEE table cannot be opened or read; nothing is dropped.
      MessageBox.Show("Error: " & ControlChars.CrLf & ex.Message)
      Exit Sub
    End Try

    Try
      'Third part:  Drop the original employee table

      Dim ConOld As New OleDb.OleDbConnection(ModuleDataConn)
      Dim cmdOldEmpDrop As OleDb.OleDbCommand

      ConOld.Open()
      ' Runs only after every row was copied, because each earlier failure returns first; this
      ' removes the source of the copy from the main database.
      cmdOldEmpDrop = New OleDb.OleDbCommand("DROP TABLE EMPLOYEE", ConOld)
      cmdOldEmpDrop.ExecuteNonQuery()

      ConOld.Close()

    Catch ex As Exception
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      Exit Sub
    End Try

  End Sub

  ''' <summary>
  ''' Makes a zero-length file at the path and closes its handle at once; File.Create truncates an
  ''' existing file. Returns True on success, or False after showing the error.
  ''' </summary>
  Public Function CreateAccessDatabase(ByVal DatabaseFullPath As String) As Boolean
    ' The .mdb files are SQLite databases, for which an empty file is an empty database.
    Try
      IO.File.Create(DatabaseFullPath).Close()
      CreateAccessDatabase = True
    Catch ex As Exception
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
      CreateAccessDatabase = False
    End Try
  End Function

  Public Sub RenamePatientTable()
    ' Jet SQL cannot rename a table: PATIENTS is created again as PATIENTS2 was, filled from PATIENTS2, which is then dropped.
    Dim strSteps() As String = {"CREATE TABLE PATIENTS (FU_PATID varChar(6), IRF4 OLEObject, IRFMIDINIT varChar(1), IRF5A OLEObject, IRFSUFFIX varChar(3), IRF8 varChar(1), IRF6 varChar(10), IRF9 varChar(6), IRF7 OLEObject, IRF2 OLEObject, IRF3 OLEObject, IRF10 varChar(2), IRF11 varChar(5), UNIT varChar(6), IRF5B OLEObject, DELETED YesNo, FAC_DOC_CD varChar(8), ARCHIVED varChar(1), ARC_ID Number, LAST_ASMT_ID Number, PRIMARY KEY(FU_PATID))",
                                "INSERT INTO PATIENTS SELECT * FROM PATIENTS2", "DROP TABLE PATIENTS2"}
    ' All three steps share one connection and run in order, and a failure stops at that step;
    ' e.g. a failed INSERT leaves an empty PATIENTS beside a full PATIENTS2, and the error is
    ' shown but not passed to the caller.
    Try
      Using conPat As New OleDb.OleDbConnection(ModuleDataConn)
        conPat.Open()
        For Each strStep As String In strSteps
          Dim cmdPat As New OleDb.OleDbCommand(strStep, conPat)
          cmdPat.ExecuteNonQuery()
        Next
      End Using
    Catch ex As Exception
      Share.MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.ToString, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub btnCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCan.Click
    ' Yes closes the form without touching any file; No returns and leaves the form open.
    If MessageBox.Show("If you cancel this process, you will be returned to the login screen, but you will always recieve the database upgrade prompt.  Are you sure you would like to cancel this process?", "Cancel?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
      Me.Close()
    Else
      Exit Sub
    End If

  End Sub
End Class
