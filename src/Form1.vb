''' <summary>
''' Marks contacts in an SQLite log as QSL sent by e-mail for a date range typed on the form, and
''' can first count the rows that would change. Choosing a database file enables the check and
''' update buttons. Each button validates the two date boxes and fills the shared Startkey and
''' EndKey fields, then calls the count or update routine, which validates and fills the same fields
''' again before opening the database named in txtDB. The update copies the database file to a dated
''' backup first and stops if the copy fails. Both routines report their row count in lblToFix.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Range bounds as yyyy-MM-dd text, rewritten by each click handler and again by the routine it
    ''' calls, so the routine's values are the ones bound into the SQL.
    ''' </summary>
    Public Startkey, EndKey As String
    Public TempTable As Object
    ''' <summary>
    ''' Runs the same WHERE clause as UpdateRecord with count(*), so the number shown predicts how
    ''' many rows an update over the same range would touch.
    ''' </summary>
    Private Sub CountEffectedRecs(Marksent As Boolean)
        Dim strConnection As String = "Data Source=" & txtDB.Text & ";Version=3" 'Set Conntionstring and acces SQLite cntrol
        Dim sqlConnection As New System.Data.SQLite.SQLiteConnection(strConnection)
        Dim SQLcmd As New System.Data.SQLite.SQLiteCommand
        sqlConnection.ConnectionString = strConnection 'Open database and create update command 
        sqlConnection.Open()

        If Not IsDate(txtStart.Text) Then ' Check for valid input
            MsgBox("Invalid start date")
            Exit Sub
        End If
        If Not IsDate(txtEnd.Text) Then ' Check for valid input
            MsgBox("Invalid end date")
            Exit Sub
        End If
        ' Both parsers use the current culture, so the same typed text can mean different days on
        ' machines with different regional settings; the order check compares parsed DateTime
        ' values, not the raw strings.
        Dim DatBeginn = Convert.ToDateTime(txtStart.Text)
        Dim Datend = Convert.ToDateTime(txtEnd.Text)

        If DatBeginn > Datend Then ' Check for valid input
            MsgBox("Startdate can not be greater then enddate")
            sqlConnection.Close()
            Exit Sub
        End If

        ' yyyy-MM-dd is a form SQLite's date() accepts, and BETWEEN includes both bounds, so a
        ' one-day range needs the same date in both boxes.
        Startkey = CDate(txtStart.Text).ToString("yyyy-MM-dd")
        EndKey = CDate(txtEnd.Text).ToString("yyyy-MM-dd")

        SQLcmd.Connection = sqlConnection

        SQLcmd.CommandText = "SELECT count(*) FROM TABLE_HRD_CONTACTS_V07 WHERE COL_QSO_DATE BETWEEN Date(@Startkey) AND date(@EndKey)" 'Set update command for SQL
        SQLcmd.Parameters.AddWithValue("@Startkey", Startkey)
        SQLcmd.Parameters.AddWithValue("@EndKey", EndKey)
        Try
            ' count(*) comes back as an Object and is narrowed to Integer by implicit conversion.
            Dim AlleRec As Integer = SQLcmd.ExecuteScalar 'Execute command 
            lblToFix.Text = AlleRec.ToString 'Give result back to user
            lblToFix.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            sqlConnection.Close()
        End Try
    End Sub
    Private Sub UpdateRecord(Marksent As Boolean)
        Dim strConnection As String = "Data Source=" & txtDB.Text & ";Version=3" 'Set Conntionstring and acces SQLite cntrol
        Dim sqlConnection As New System.Data.SQLite.SQLiteConnection(strConnection)
        Dim SQLcmd As New System.Data.SQLite.SQLiteCommand
        Dim Sourcefile As String = txtDB.Text
        ' The backup name is the database path plus ".BU" and today's yyyyMMdd digits; invariant
        ' culture keeps those digits the same on any locale.
        Dim TargetFIle As String = txtDB.Text & ".BU" & DateTime.Today.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        Dim QSLviaString As String = "E"
        ' Written in the current culture's short date format, unlike the yyyy-MM-dd range keys.
        Dim QSLSdate As String = Today.ToShortDateString
        Dim QSLS As String = "Y"
        Dim QSLvia As String = "e-mail"
        If Not IsDate(txtStart.Text) Then ' Check for valid input
            MsgBox("Invalid start date")
            Exit Sub
        End If
        If Not IsDate(txtEnd.Text) Then ' Check for valid input
            MsgBox("Invalid end date")
            Exit Sub
        End If
        Dim DatBeginn = Convert.ToDateTime(txtStart.Text)
        Dim Datend = Convert.ToDateTime(txtEnd.Text)

        If DatBeginn > Datend Then ' Check for valid input
            MsgBox("Startdate can not be greater then enddate")
            Exit Sub
        End If

        Startkey = CDate(txtStart.Text).ToString("yyyy-MM-dd")
        EndKey = CDate(txtEnd.Text).ToString("yyyy-MM-dd")

        ' The copy happens before the connection opens; if it throws, the routine exits, so no
        ' rows are updated without a backup. Overwrite is True, so a second run on the same day
        ' replaces that day's backup.
        Try
            My.Computer.FileSystem.CopyFile(Sourcefile, TargetFIle, True) 'Copy backup to file that has date of backup
        Catch ex As Exception
            MsgBox("Error backing file up to " & TargetFIle & " - Aborting process") 'Exit without updating ADIF file if backup fails 
            Exit Sub
        End Try
        sqlConnection.ConnectionString = strConnection 'Open database and create update command 
        sqlConnection.Open()

        SQLcmd.Connection = sqlConnection

        ' All four QSL columns are set on every row in the range, whatever their current values.
        SQLcmd.CommandText = "UPDATE TABLE_HRD_CONTACTS_V07 Set COL_QSL_SENT = @Sent, COL_QSL_SENT_VIA = @SentVia, COL_QSL_VIA = @Via,  COL_QSLSDATE = @SentDate WHERE COL_QSO_DATE BETWEEN Date(@Startkey) AND date(@EndKey)" 'Set update command for SQL
        SQLcmd.Parameters.AddWithValue("@Sent", QSLS)
        SQLcmd.Parameters.AddWithValue("@SentVia", QSLviaString)
        SQLcmd.Parameters.AddWithValue("@Via", QSLvia)
        SQLcmd.Parameters.AddWithValue("@SentDate", QSLSdate)
        SQLcmd.Parameters.AddWithValue("@Startkey", Startkey)
        SQLcmd.Parameters.AddWithValue("@EndKey", EndKey)
        Try
            ' ExecuteNonQuery returns the number of rows the UPDATE changed.
            Dim AlleRec As Integer = SQLcmd.ExecuteNonQuery 'Execute command 
            lblToFix.Text = AlleRec.ToString 'Give result back to user
            MsgBox(AlleRec.ToString & " records updated")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            sqlConnection.Close()
        End Try
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' These checks repeat inside UpdateRecord, which exits with its own message on bad input and
    ''' recomputes Startkey and EndKey.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If Not IsDate(txtStart.Text) Then ' Check for valid input
            MsgBox("Invalid start date")
            Exit Sub
        End If
        If Not IsDate(txtEnd.Text) Then ' Check for valid input
            MsgBox("Invalid end date")
            Exit Sub
        End If
        Dim DatBeginn = Convert.ToDateTime(txtStart.Text)
        Dim Datend = Convert.ToDateTime(txtEnd.Text)

        If DatBeginn > Datend Then ' Check for valid input
            MsgBox("Startdate can not be greater then enddate")
            Exit Sub
        End If

        Startkey = CDate(txtStart.Text).ToString("yyyy-MM-dd")
        EndKey = CDate(txtEnd.Text).ToString("yyyy-MM-dd")

        UpdateRecord(True)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' The check and update buttons are enabled only here, once a file has been picked, so both
        ' routines always have a path in txtDB to build the connection string from.
        If FileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDB.Text = FileDialog.FileName
            cmdCheck.Enabled = True
            btnUpdate.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Validates the range and then calls CountEffectedRecs, which repeats the checks and opens the
    ''' database read-only in effect, running just the count.
    ''' </summary>
    Private Sub cmdCheck_Click(sender As Object, e As EventArgs) Handles cmdCheck.Click
        If Not IsDate(txtStart.Text) Then ' Check for valid input
            MsgBox("Invalid start date")
            Exit Sub
        End If
        If Not IsDate(txtEnd.Text) Then ' Check for valid input
            MsgBox("Invalid end date")
            Exit Sub
        End If
        Dim DatBeginn = Convert.ToDateTime(txtStart.Text)
        Dim Datend = Convert.ToDateTime(txtEnd.Text)

        If DatBeginn > Datend Then ' Check for valid input
            MsgBox("Startdate can not be greater then enddate")
            Exit Sub
        End If

        Startkey = CDate(txtStart.Text).ToString("yyyy-MM-dd")
        EndKey = CDate(txtEnd.Text).ToString("yyyy-MM-dd")

        CountEffectedRecs(True)
    End Sub
End Class
