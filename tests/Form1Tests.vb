Imports System.Data.SQLite

''' <summary>
''' The offline export window, on a small BaseStation database that each test makes.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Each test class instance gets its own random temp folder, and both the database and the
    ''' yearly logs are written there, so Directory.GetFiles(Folder) lists exactly what one test
    ''' produced.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The export window loads this file when it opens and writes it when it closes, and it lives
    ''' in the startup folder, which every test shares.
    ''' </summary>
    Private ReadOnly SettingsFile As String = Path.Combine(Application.StartupPath, "settings")

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' Deleting the settings file makes each test open the window with its defaults, such as
        ' "Database location not set"; File.Delete does not throw when the file is absent.
        File.Delete(SettingsFile)
    End Sub

    ''' <summary>Each flight is ModeS, StartTime, Callsign.</summary>
    Private Function MakeDatabase(ParamArray flights As String()()) As String
        ' The file name is the same on every call, so a test builds at most one database.
        Dim database = Path.Combine(Folder, "BaseStation.sqb")
        Using connection As New SQLiteConnection("Data Source=" & database)
            connection.Open()
            Dim command = connection.CreateCommand()
            command.CommandText = "CREATE TABLE Aircraft (AircraftID INTEGER, ModeS TEXT); CREATE TABLE Flights (AircraftID INTEGER, StartTime datetime, Callsign TEXT)"
            command.ExecuteNonQuery()
            ' Both inserts share @id, so each flight row joins its own Aircraft row by AircraftID;
            ' with no flights the loop runs 0 To -1, leaving both tables empty.
            command.CommandText = "INSERT INTO Aircraft VALUES (@id, @modes); INSERT INTO Flights VALUES (@id, @start, @callsign)"
            For id = 0 To flights.Length - 1
                command.Parameters.AddWithValue("@id", id)
                command.Parameters.AddWithValue("@modes", flights(id)(0))
                command.Parameters.AddWithValue("@start", flights(id)(1))
                command.Parameters.AddWithValue("@callsign", flights(id)(2))
                command.ExecuteNonQuery()
                ' Clear is needed because AddWithValue appends, so the next pass would otherwise
                ' add a second set of the same names.
                command.Parameters.Clear()
            Next
        End Using
        Return database
    End Function

    Private Function Open() As Form1
        ' The timer starts before the window is shown, so any MsgBox the window raises is closed
        ' and the test never blocks on it.
        CloseMessageBoxes()
        Dim window As New Form1
        window.Show()
        Return window
    End Function

    Private Function Export(database As String, Optional logFolder As String = Nothing) As Form1
        Dim window = Open()
        window.TextBox1.Text = database
        ' With no logFolder the logs go to Folder, which is where Log reads them.
        window.TextBox2.Text = If(logFolder, Folder)
        Return window
    End Function

    Private Function Log(year As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, year & " OfflineSBSlog.csv"))
    End Function

    <Fact>
    Public Sub TheDotButtonsChooseTheDatabaseAndTheLogFolder()
        Dim database = MakeDatabase()
        Dim window = Open()
        ' The timer types this path into the file dialog and picks the first node of the folder
        ' dialog, the desktop, which is why TextBox2 must hold the desktop path.
        DialogAnswer = database
        window.Button1.PerformClick()
        window.Button2.PerformClick()

        Assert.Equal(database, window.TextBox1.Text)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), window.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub ExportAllWritesEveryFlightToTheFileOfItsYear()
        ' A blank or Nothing callsign is expected as "---", "O'K\X" as O''K\\X, and 23:59:59 on 31
        ' December still lands in the 2024 file.
        Dim window = Export(MakeDatabase({"4CA2D6", "2023-05-01 10:11:12", "RYR12AB"},
                                         {"484506", "2024-03-05 08:00:00", ""},
                                         {"484506", "2024-12-31 23:59:00", "O'K\X"},
                                         {"484506", "2024-12-31 23:59:59", Nothing}))
        window.Button3.PerformClick()

        Assert.Equal("4 records are exported", window.TextBox3.Text)
        Assert.Equal({"INSERT IGNORE INTO liveidoffline VALUES ('4CA2D6','2023-05-01','10:11:12','RYR12AB','Anonymous');"}, Log("2023"))
        Assert.Equal({"INSERT IGNORE INTO liveidoffline VALUES ('484506','2024-03-05','08:00:00','---','Anonymous');",
                      "INSERT IGNORE INTO liveidoffline VALUES ('484506','2024-12-31','23:59:00','O''K\\X','Anonymous');",
                      "INSERT IGNORE INTO liveidoffline VALUES ('484506','2024-12-31','23:59:59','---','Anonymous');"}, Log("2024"))
    End Sub

    <Fact>
    Public Sub SelectDataExportsTheFlightsBetweenBothDatesInclusive()
        ' Each end has a row one second outside the range, so the dates include 00:00:00 of the
        ' first day and 23:59:59 of the last.
        Dim window = Export(MakeDatabase({"000001", "2024-03-04 23:59:59", "BEFORE"},
                                         {"000002", "2024-03-05 00:00:00", "FIRST"},
                                         {"000003", "2024-03-31 23:59:59", "LAST"},
                                         {"000004", "2024-04-01 00:00:00", "AFTER"}))
        window.RadioButton2.Checked = True
        window.DateTimePicker1.Value = #3/5/2024#
        window.DateTimePicker2.Value = #3/31/2024#
        window.Button3.PerformClick()

        Assert.True(window.DateTimePicker1.Visible)
        Assert.Equal("2 records are exported", window.TextBox3.Text)
        ' Splitting on the quote puts the callsign at index 7: for
        ' ('000002','2024-03-05','00:00:00','FIRST',...) the indexes 1, 3, 5 and 7 hold ModeS,
        ' date, time and callsign.
        Assert.Equal({"FIRST", "LAST"}, Log("2024").Select(Function(line) line.Split("'"c)(7)))
    End Sub

    <Fact>
    Public Sub AMissingDatabaseOrLogFolderWritesNothing()
        Dim database = MakeDatabase({"4CA2D6", "2023-05-01 10:11:12", "RYR12AB"})
        Dim window = Export("")
        window.Button3.PerformClick()
        Assert.Same(window.TextBox1, window.ActiveControl)

        ' "Map for logfiles not set" is the window's placeholder for an unset folder, so here it
        ' counts as missing.
        window = Export(database, "Map for logfiles not set")
        window.Button3.PerformClick()
        Assert.Same(window.TextBox2, window.ActiveControl)

        Assert.Equal("", window.TextBox3.Text)
        ' Neither attempt wrote a log file, so the database is the only file in Folder.
        Assert.Equal({database}, Directory.GetFiles(Folder))
    End Sub

    <Fact>
    Public Sub AnEmptyDatabaseExportsNoRecords()
        Dim window = Export(MakeDatabase())
        window.Button3.PerformClick()

        Assert.Equal("No records are exported", window.TextBox3.Text)
        ' No records means no year file is created.
        Assert.Equal({Path.Combine(Folder, "BaseStation.sqb")}, Directory.GetFiles(Folder))
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsThatTheNextOpeningReads()
        Dim window = Open()
        Assert.Equal("Database location not set", window.TextBox1.Text)
        window.TextBox1.Text = "C:\Data\BaseStation.sqb"
        ' An empty folder is saved as the placeholder text, as the assertion on the settings file
        ' shows.
        window.TextBox2.Text = ""
        window.TextBox4.Text = "Home"
        window.Close()

        ' The settings file holds three lines in this order: database, log folder, then TextBox4.
        Assert.Equal({"C:\Data\BaseStation.sqb", "Map for logfiles not set", "Home"}, File.ReadAllLines(SettingsFile))
        window = Open()
        Assert.Equal("C:\Data\BaseStation.sqb", window.TextBox1.Text)
        Assert.Equal("Map for logfiles not set", window.TextBox2.Text)
        Assert.Equal("Home", window.TextBox4.Text)
    End Sub

End Class
