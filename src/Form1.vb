''' <summary>
''' Exports flights from a Basestation SQLite database into yearly text files of MySQL-style INSERT
''' IGNORE statements, one line per flight. The user picks the database file and an output folder
''' through dialogs, and Button3 joins Flights with Aircraft, formats each row and appends it to a
''' file named after the flight's start year. A radio button chooses between exporting every row and
''' only rows inside a date range set by two pickers. The database path, folder and location text
''' boxes are kept in a "settings" file beside the executable, read on load and rewritten on close,
''' with placeholder texts filling any blanks.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fd As OpenFileDialog = New OpenFileDialog
        Dim strFileName As String
        ' Cancelling leaves TextBox1 unchanged, so a path restored from the settings file stays in
        ' place.
        If fd.ShowDialog() <> DialogResult.OK Then Exit Sub
        strFileName = fd.FileName
        TextBox1.Text = strFileName

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim fbd As FolderBrowserDialog = New FolderBrowserDialog
        If fbd.ShowDialog() <> DialogResult.OK Then Exit Sub
        TextBox2.Text = fbd.SelectedPath
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim MyConnection As SQLite.SQLiteConnection 'connectionstring
        Dim cmdDB As SQLite.SQLiteCommand
        Dim myreader As SQLite.SQLiteDataReader
        Dim aantal, recno As Integer
        Dim modes, jaar, locn, tijd As String
        Dim callsign As String
        Dim i, logfile As String

        MyConnection = New SQLite.SQLiteConnection
        ' The connection string is built before validation, but the connection is opened only
        ' after both checks pass, so a missing path never touches the database.
        MyConnection.ConnectionString = "Data Source=" & TextBox1.Text & ";"

        ' These placeholder texts are the ones Form1_Load and BewaarInstellingen put in empty
        ' boxes, so a restored placeholder counts as no selection.
        If Len(TextBox1.Text) = 0 Or TextBox1.Text = "Database location not set" Then
            MsgBox("You have to select the Basestation.sqb")
            TextBox1.Focus()
            GoTo afsluiten
        End If
        If Len(TextBox2.Text) = 0 Or TextBox2.Text = "Map for logfiles not set" Then
            MsgBox("You have to select a map for the logfiles")
            TextBox2.Focus()
            GoTo afsluiten
        End If
        MyConnection.Open()

        cmdDB = MyConnection.CreateCommand()
        ' The same join as the export query is counted so the progress bar maximum equals the
        ' number of rows the export will read; count(*) yields one row, which the loop stores in
        ' aantal.
        cmdDB.CommandText = "SELECT count(*) from Flights,Aircraft where Aircraft.AircraftID=Flights.AircraftID"

        myreader = cmdDB.ExecuteReader()

        Do While myreader.Read()
            aantal = myreader(0)
        Loop
        myreader.Close()

        ' initialize process bar
        ProgressBar1.Minimum = 0
        ' In all-rows mode each row advances the bar by one and reaches the maximum exactly; in
        ' date-range mode skipped rows leave it short.
        ProgressBar1.Maximum = aantal
        ProgressBar1.Value = 0

        cmdDB.CommandText = "Select Aircraft.ModeS, Flights.StartTime, Flights.Callsign from Flights,Aircraft where Aircraft.AircraftID=Flights.AircraftID"

        myreader = cmdDB.ExecuteReader()

        ' An empty location or the placeholder "Location is Anonymous" both become "Anonymous",
        ' which fills the fifth column of every statement.
        locn = TextBox4.Text
        If Len(locn) = 0 Then
            locn = "Anonymous"
        End If
        If locn = "Location is Anonymous" Then locn = "Anonymous"

        If myreader.HasRows Then
            Me.Cursor = Cursors.WaitCursor
            recno = 0
            TextBox3.Text = recno
            TextBox3.Refresh()
            Do While myreader.Read() = True
                modes = String.Format(myreader(0))
                ' The start time is split into date and time text, for example 2019-07-04 and
                ' 14:05:33, going into the second and third columns.
                jaar = Format(myreader(1), "yyyy-MM-dd")
                tijd = Format(myreader(1), "HH:mm:ss")
                callsign = myreader(2).ToString()
                ' An empty or missing (null) callsign is written as "---" so that column is never blank.
                If Len(callsign) = 0 Then callsign = "---"
                If RadioButton1.Checked = True Then
                    ' Text columns pass through SqlText; the date and time come from Format and
                    ' hold only digits, dashes and colons. Each statement ends with CRLF, giving
                    ' one per line.
                    i = "INSERT IGNORE INTO liveidoffline VALUES ('" & SqlText(modes) & "','" & jaar & "','" & tijd & "','" & SqlText(callsign) & "','" & SqlText(locn) & "');"
                    i = i & vbCrLf
                    logfile = Format(myreader(1), "yyyy")
                    ' A start time in 2019 appends to "<folder>\2019 OfflineSBSlog.csv";
                    ' AppendAllText creates a missing file, and running the export again adds the
                    ' same lines a second time.
                    System.IO.File.AppendAllText(TextBox2.Text & "\" & logfile & " OfflineSBSlog.csv", i)
                    recno = recno + 1
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    TextBox3.Text = recno
                    TextBox3.Refresh()
                End If
                If RadioButton2.Checked = True Then
                    ' The yyyy-MM-dd text is compared with each picker's Text as strings, so the
                    ' result depends on the pickers' text sorting the same way; both ends are
                    ' inclusive.
                    If jaar >= DateTimePicker1.Text And jaar <= DateTimePicker2.Text Then

                        i = "INSERT IGNORE INTO liveidoffline VALUES ('" & SqlText(modes) & "','" & jaar & "','" & tijd & "','" & SqlText(callsign) & "','" & SqlText(locn) & "');"
                        i = i & vbCrLf
                        logfile = Format(myreader(1), "yyyy")
                        System.IO.File.AppendAllText(TextBox2.Text & "\" & logfile & " OfflineSBSlog.csv", i)
                        recno = recno + 1
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        TextBox3.Text = recno
                        TextBox3.Refresh()
                    End If
                End If
            Loop

            Me.Cursor = Cursors.Arrow
            ' recno counts only written rows, which in date-range mode can be fewer than aantal.
            TextBox3.Text = recno & " records are exported"

        Else
            ' HasRows is false when the join returns no flights; the reader is still closed below
            ' either way.
            MsgBox("No records are exported")
            TextBox3.Text = "No records are exported"
        End If
        myreader.Close()
        cmdDB.Dispose()
        MyConnection.Close()
        MsgBox("Mail your log files to logs@mail.example." _
              & vbNewLine & "Check the size of the files, " _
              & "maybe you have to zip them", MsgBoxStyle.Exclamation)
        Exit Sub

' Validation failures jump here before the connection is opened, so there is nothing to close.
afsluiten:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Prepares a value for a MySQL quoted literal: backslashes are doubled and single quotes
    ''' doubled, so O'Brien\ becomes O''Brien\\; Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal waarde As String) As String
        If waarde Is Nothing Then Return ""
        Return waarde.Replace("\", "\\").Replace("'", "''")
    End Function

    Private Sub Form1_FormClosed(ByVal sender As Object, _
         ByVal e As FormClosedEventArgs) _
         Handles Me.FormClosed

        Dim file As System.IO.StreamWriter
        Dim myFile As String
        Dim Instellingen As String

        myFile = Application.StartupPath & "\settings"

        ' CreateText replaces any earlier settings file completely.
        file = System.IO.File.CreateText(myFile)

        ' BewaarInstellingen also writes placeholders into empty text boxes, so the saved file
        ' never has a blank line.
        Instellingen = BewaarInstellingen()


        file.Write(Instellingen)
        ' Close the file.
        file.Flush()
        file.Close()
        file = Nothing
    End Sub


    ''' <summary>
    ''' Lines are written in the order TextBox1, TextBox2, TextBox4, matching the line index
    ''' Form1_Load uses to restore them.
    ''' </summary>
    Private Function BewaarInstellingen() As String
        Dim i As String
        If Len(TextBox1.Text) = 0 Then
            TextBox1.Text = "Database location not set"
        End If
        If Len(TextBox2.Text) = 0 Then
            TextBox2.Text = "Map for logfiles not set"
        End If
        If Len(TextBox4.Text) = 0 Then
            TextBox4.Text = "Location is Anonymous"
        End If

        i = TextBox1.Text & vbCrLf
        i = i & TextBox2.Text & vbCrLf
        i = i & TextBox4.Text & vbCrLf
        BewaarInstellingen = i

    End Function

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            DateTimePicker1.Visible = False
            DateTimePicker2.Visible = False
            Label3.Visible = False
            Label4.Visible = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Label3.Visible = True
            Label4.Visible = True
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DateTimePicker1.Visible = False
        DateTimePicker2.Visible = False
        Label3.Visible = False
        Label4.Visible = False
        ' Setting Checked raises RadioButton1_CheckedChanged, which hides the same date controls
        ' again.
        RadioButton1.Checked = True
        Dim Settings As System.IO.StreamReader
        Dim MyFile As String
        Dim line As String
        Dim s As System.IO.FileStream
        Dim i As Integer = 0
        MyFile = Application.StartupPath & "\settings"
        ' On first run an empty settings file is created and closed at once; its contents are
        ' written only when the form closes.
        If Not System.IO.File.Exists(MyFile) Then
            s = System.IO.File.Create(MyFile)
            If Len(TextBox1.Text) = 0 Then
                TextBox1.Text = "Database location not set"
            End If
            If Len(TextBox2.Text) = 0 Then
                TextBox2.Text = "Map for logfiles not set"
            End If
            If Len(TextBox4.Text) = 0 Then
                TextBox4.Text = "Location is Anonymous"
            End If
            s.Close()
        Else
            Settings = System.IO.File.OpenText(MyFile)
            ' Lines after the third are read and ignored; a shorter file leaves the remaining
            ' boxes with their designer text.
            Do While (Settings.Peek >= 0)
                line = Settings.ReadLine()
                If i = 0 Then TextBox1.Text = line
                If i = 1 Then TextBox2.Text = line
                If i = 2 Then TextBox4.Text = line
                i = i + 1

            Loop
            Settings.Close()
            Settings = Nothing
        End If
        ' This warning appears on every start, after the settings have been loaded.
        MsgBox("Before you proceed with this program" _
     & vbNewLine & "make a copy of your Basestation.sqb" _
     & vbNewLine & vbCrLf _
     & "To prevent a look-up of Basestation " & vbCrLf _
     & "it is better to work with a copy", MsgBoxStyle.Critical)

    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    End Sub

End Class
