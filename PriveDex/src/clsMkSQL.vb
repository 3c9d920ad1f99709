' Creates and upgrades the database schema for whichever backend DBType selects (SQLite, Access
' through OLE DB, or SQL Server for any other value), and loads the postal-code table ZipCode from
' a comma-separated file. Each public method opens its own local connection and closes it before
' returning. The methods share no connection or field, only values such as DBType,
' pbl_strConnectionString and pbl_strSQLFileName, which this class reads but never sets.
' mkDataBase builds a new SQL Server database and login, and TblCheck then creates any missing
' table and adds later columns. PostCode refills ZipCode and needs the table that TblCheck
' creates. Most failures are caught and reported only as a False result.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Holds no fields of its own. Each public method builds, opens and closes a local connection, so
''' an instance carries nothing from one call to the next and can be reused or created fresh for
''' each call.
''' </summary>
Public Class clsMkSQL

    ''' <summary>
    ''' Reports whether a connection of the kind DBType selects can be opened with
    ''' pbl_strConnectionString. It opens and at once closes a throwaway connection, and True is set
    ''' only after both calls return. Any exception is caught and discarded, whether it comes from a
    ''' malformed connection string or a server that cannot be reached, so the result stays at the
    ''' False set on the first line and the caller learns nothing about the cause.
    ''' </summary>
    Public Function DBConCheck() As Boolean
        DBConCheck = False
        ' Typed as Object so that one variable can hold a SQLite, OLE DB or SqlClient connection.
        ' The ConnectionString, Open and Close calls on it are late-bound and resolved at run
        ' time, which requires Option Strict Off for this file.
        Dim wCon As Object
        Try
            ' The same three-way choice on DBType appears again in TblCheck and PostCode. A new
            ' backend would need a matching case in each of them, or those methods would treat it
            ' as SQL Server.
            Select Case DBType
                Case DBTypes.SQLite
                    wCon = New SQLite.SQLiteConnection(pbl_strConnectionString)
                Case DBTypes.Access
                    wCon = New OleDb.OleDbConnection()
                    wCon.ConnectionString = pbl_strConnectionString
                ' Every DBType value other than SQLite and Access lands here, so an unset or
                ' unrecognised value is treated as SQL Server rather than rejected.
                Case Else
                    wCon = New SqlClient.SqlConnection()
                    wCon.ConnectionString = pbl_strConnectionString
            End Select
            ' Close runs only when Open succeeded. If Open throws, control jumps to the empty
            ' Catch and the unopened connection object is dropped without being used.
            wCon.Open()
            wCon.Close()
            DBConCheck = True
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Creates a SQL Server database named pbl_strSQLFileName, then a server login pbl_strSQLID
    ''' with password pbl_strSQLPassword and the new database as its default, then a matching
    ''' database user, and then db_owner membership for that user. The statements run in that order
    ''' on one connection, and True is returned only if all of them succeed. A failure stops at the
    ''' failing statement, leaves everything done before it in place, and returns False with the
    ''' exception discarded.
    ''' </summary>
    Public Function mkDataBase() As Boolean
        mkDataBase = False
        Try
            Dim sql As String
            Dim cmd As SqlCommand

            ' A SqlConnection is used whatever DBType holds, since every statement in this method
            ' is for a SQL Server instance.
            Dim conn As New SqlConnection
            ' This connection string is built from ServerName and the SQLEXPRESS instance name
            ' with Windows authentication (SSPI), not taken from pbl_strConnectionString. Its
            ' initial catalog is master, since the database about to be created cannot yet be
            ' connected to. The Windows account running the program therefore needs the server
            ' rights to create databases and logins.
            conn.ConnectionString = "Data Source=" & ServerName & "\SQLEXPRESS;Initial Catalog=master;Persist Security Info=True;Integrated Security=SSPI;"
            conn.Open()

            ' Makes master the current database before CREATE DATABASE, so the new database and
            ' the login are created from the server-level context.
            sql = "USE master"
            cmd = New SqlCommand(sql, conn)
            cmd.ExecuteNonQuery()

            ' The name goes inside square brackets with every ] doubled, so it stays one
            ' identifier: a name of ab]c becomes [ab]]c]. The pieces that follow are appended
            ' without spaces or line breaks, which gives text of the form CREATE DATABASE [name]
            ' ON PRIMARY( NAME = selfdb_dat, FILENAME='...', SIZE = 10MB)LOG ON( NAME =
            ' selfdb_log, ...). T-SQL accepts this because the parentheses separate the tokens.
            sql = "CREATE DATABASE [" & pbl_strSQLFileName.Replace("]", "]]") & "] "
            sql = sql & "ON PRIMARY"
            ' selfdb_dat and selfdb_log are logical file names inside the database. They only have
            ' to be unique within one database, so every database made by this method can carry
            ' the same two names.
            sql = sql & "( NAME = selfdb_dat,"
            ' The data file path is a fixed folder followed by pbl_strSQLFileName and .mdf. Every
            ' single quote in the name is doubled because the path sits inside a quoted literal,
            ' so ab'c gives a path ending in ab''c.mdf. The folder must exist on the server, or
            ' CREATE DATABASE fails and the method returns False.
            sql = sql & "  FILENAME='C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\" & pbl_strSQLFileName.Replace("'", "''") & ".mdf',"
            ' Both the data file and the log file start at 10MB. No FILEGROWTH is given, so growth
            ' after that follows the server's defaults.
            sql = sql & "  SIZE = 10MB"
            sql = sql & ")"
            sql = sql & "LOG ON"
            sql = sql & "( NAME = selfdb_log,"
            ' The log file uses the same escaped name with _log.ldf added. For a name of Pay, the
            ' two files are Pay.mdf and Pay_log.ldf in the same folder.
            sql = sql & "  FILENAME='C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\" & pbl_strSQLFileName.Replace("'", "''") & "_log.ldf',"
            sql = sql & "  SIZE = 10MB"
            sql = sql & ")"
            cmd = New SqlCommand(sql, conn)
            cmd.ExecuteNonQuery()

            sql = "USE master"
            cmd = New SqlCommand(sql, conn)
            cmd.ExecuteNonQuery()

            ' sp_addlogin receives its three arguments positionally as bound parameters: login
            ' name, password, default database. Binding keeps the values out of the SQL text, so
            ' quotes or brackets in them need no escaping. If a login of that name already exists,
            ' the procedure raises an error and the method returns False, while the database
            ' created above stays on the server.
            sql = "EXEC sp_addlogin @loginame, @passwd, @defdb"
            cmd = New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@loginame", pbl_strSQLID)
            cmd.Parameters.AddWithValue("@passwd", pbl_strSQLPassword)
            cmd.Parameters.AddWithValue("@defdb", pbl_strSQLFileName)
            cmd.ExecuteNonQuery()

            ' Switches this connection into the new database. sp_adduser and sp_addrolemember act
            ' on the current database, so without this step the user and the role membership would
            ' be added to master instead. The name is bracketed and ] is doubled, as in the CREATE
            ' DATABASE above.
            sql = "USE [" & pbl_strSQLFileName.Replace("]", "]]") & "]"
            cmd = New SqlCommand(sql, conn)
            cmd.ExecuteNonQuery()

            ' Called with only the login name, sp_adduser creates a database user with the same
            ' name as that login. The login must already exist, which is why this step comes after
            ' sp_addlogin.
            sql = "EXEC sp_adduser @loginame"
            cmd = New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@loginame", pbl_strSQLID)
            cmd.ExecuteNonQuery()

            ' Adds the new user to the fixed db_owner role of the new database, which gives the
            ' login full rights over it. The user must exist first, so this step follows
            ' sp_adduser.
            sql = "EXEC sp_addrolemember db_owner, @membername"
            cmd = New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@membername", pbl_strSQLID)
            cmd.ExecuteNonQuery()


            conn.Close()
            ' Reached only when every statement above ran without error. Nothing is wrapped in a
            ' transaction, so calling the method again after a partial failure stops at CREATE
            ' DATABASE once the database exists. A retry needs the leftover database or login
            ' removed first.
            mkDataBase = True
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Brings the database behind pbl_strConnectionString up to the schema this program uses. For
    ''' each table it checks whether the table exists and creates it if not, together with its
    ''' indexes and, for base_holyday and mst_SalaryItem, seed rows. It then checks for later
    ''' columns and adds any that are missing. The check differs by backend: a probe SELECT for
    ''' SQLite, the OLE DB schema table for Access, and sysobjects for SQL Server. Steps already in
    ''' place are skipped, so the method can run at every start-up, and it returns True only when
    ''' the whole list completes.
    ''' </summary>
    Public Function TblCheck() As Boolean
        ' Object again, so that the Access and SQL Server cases can call GetOleDbSchemaTable on it
        ' and pass it to typed command constructors through late binding.
        Dim wCon As Object
        TblCheck = False
        Select Case DBType
            Case DBTypes.SQLite
                wCon = New SQLite.SQLiteConnection(pbl_strConnectionString)
            Case DBTypes.Access
                wCon = New OleDb.OleDbConnection()
                wCon.ConnectionString = pbl_strConnectionString
            Case Else
                wCon = New SqlClient.SqlConnection()
                wCon.ConnectionString = pbl_strConnectionString
        End Select
        ' Open sits outside the Try, so a connection that cannot be opened throws straight to the
        ' caller instead of producing a False result.
        wCon.Open()

        ' Any exception that escapes an inner step ends the whole run here and lands in the outer
        ' Catch. Tables created before the failure remain, and nothing is rolled back because no
        ' transaction is used. A later call starts again from the top and skips whatever already
        ' exists.
        Try

            Dim sql As String

            ' Second switch on the same DBType as the one that chose the connection type, so the
            ' statements below match the connection opened above.
            Select Case DBType
                ' SQLite pattern used for every table below: run SELECT * against the table and
                ' close the reader at once, since only whether ExecuteReader throws matters. An
                ' exception of any kind, not just a missing table, is taken to mean the table is
                ' missing and triggers the CREATE. If that CREATE also fails, the error escapes to
                ' the outer Catch.
                Case DBTypes.SQLite

                    ' One reader variable serves every probe in this branch. Each reader is closed
                    ' before the next command runs on the same connection.
                    Dim dtr As SQLiteDataReader
                    sql = "select * from ZipCode;"
                    Dim cmd As SQLiteCommand = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' ZipCode holds nine address columns followed by FLG1 to FLG6. Every
                        ' column is NOT NULL with a default, so the PostCode import, which inserts
                        ' only the first nine columns, leaves each FLG column at 0.
                        sql = "CREATE TABLE ZipCode("
                        sql = sql & "	全国地方公共団体コード INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	郵便番号5 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	郵便番号7 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	都道府県名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	市区町村名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	町域名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	都道府県名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	市区町村名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	町域名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	FLG1 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG2 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG3 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG4 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG5 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG6 INTEGER NOT NULL DEFAULT 0"
                        sql = sql & ");"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                        ' Indexes 郵便番号7 so lookups by that column do not scan the whole table.
                        ' SQLite index names share one namespace per database, which is why every
                        ' index created in this branch carries a distinct name.
                        sql = "CREATE INDEX 郵便番号7_indx ON ZipCode(郵便番号7);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                    End Try


                    ' base_Basic is a name/value store. ItemName is the primary key, so each name
                    ' holds at most one value, and inserting a second row with an existing name
                    ' fails.
                    sql = "select * from base_Basic;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        sql = " 	CREATE TABLE base_Basic ("
                        sql = sql & " 	ItemName text NOT NULL DEFAULT ''"
                        sql = sql & " 	, ItemValue text NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ItemName)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from base_holyday;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' The table and its seed rows go in one command text. System.Data.SQLite
                        ' runs the statements in it one after another, so the 13 INSERTs execute
                        ' in the same ExecuteNonQuery as the CREATE TABLE.
                        sql = " 	CREATE TABLE base_holyday ("
                        sql = sql & " 	HolydayID INTEGER NOT NULL"
                        sql = sql & " 	, HolydayName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Month INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, type INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, date INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Nweek INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Dweek INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (HolydayID)"
                        sql = sql & " 	);"
                        ' The seed data follows two row shapes. With type 0, Month and date give a
                        ' fixed month and day, and Nweek and Dweek are 0; for example, row 3 is
                        ' month 2, date 11. With type 1, date is 0 and Nweek and Dweek are filled;
                        ' for example, row 2 is month 1, Nweek 2, Dweek 1. Code that reads
                        ' base_holyday has to branch on type to know which columns apply.
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (1,'元旦',1,0,1,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (2,'成人の日',1,1,0,2,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (3,'建国記念の日',2,0,11,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (4,'昭和の日',4,0,29,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (5,'憲法記念日',5,0,3,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (6,'みどりの日',5,0,4,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (7,'こどもの日',5,0,5,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (8,'海の日',7,1,0,3,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (9,'敬老の日',9,1,0,3,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (10,'体育の日',10,1,0,2,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (11,'文化の日',11,0,3,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (12,'勤労感謝の日',11,0,23,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (13,'天皇誕生日',12,0,23,0,0);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try


                    sql = "select * from mst_Staff;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' mst_Staff is keyed by StaffID and has SectionID and ClassifyID columns
                        ' whose names match the keys of mst_Section and mst_Classify. It also has
                        ' weekday pattern columns, address and contact fields, and pay settings.
                        ' In SQLite, incomeDate and BirthDay are TEXT with '' as the default,
                        ' whereas the SQL Server branch makes them datetime. Code that writes
                        ' these columns has to produce a value each backend accepts.
                        sql = " 	CREATE TABLE mst_Staff ("
                        sql = sql & " 	StaffID INTEGER NOT NULL"
                        sql = sql & " 	, permission INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffCode TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffNameKana TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, PassWord TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, SaralyType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SinkokuType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, FuyouSuu INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SundayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, MondayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, TuesdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, WednesdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ThirthdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, FridayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, PostCode TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Pref TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, City TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Address TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Building TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Tel TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Mobile TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, incomeDate TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellPost TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellPref TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellCity TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellAddress TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellBuilding TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellTell TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ComeTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, tellMemo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, station TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeMemo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, BirthDay TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, sex INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, eto INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Email TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, memo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, notIndicate INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, UseStaffTimeZone INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, baseJikyuu INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoZoneUp INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoHolydayUp INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, DoFurikomi INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        ' Both indexes are created in the same command as the table. SectionID on
                        ' mst_Staff is not indexed here; the InChildID step at the end of this
                        ' branch adds SectionID_indx0 for it.
                        sql = sql & " 	CREATE INDEX permission_indx ON mst_Staff(permission);CREATE INDEX ClassifyID_indx ON mst_Staff(ClassifyID);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try


                    ' Column probe: selecting a named column fails when the column is missing, and
                    ' the failure triggers the ALTER. The probe comes after the CREATE block
                    ' because a mst_Staff created moments ago also lacks addUsualUpWithHoliday and
                    ' gets it only from this step. Moving the probe before the CREATE would leave
                    ' new databases without the column.
                    sql = "SELECT addUsualUpWithHoliday FROM mst_Staff;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' SQLite lets ALTER TABLE ADD a NOT NULL column only when the column has a
                        ' non-null default, which DEFAULT 0 supplies. Rows that already exist then
                        ' read back 0.
                        sql = "ALTER TABLE mst_Staff ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                    End Try


                    sql = "select * from mst_Section;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' mst_Section holds per-section settings keyed by SectionID. Not all of
                        ' its defaults are zero: closingDate is 31, salaryDate 25, doCalcTax 1 and
                        ' everyRound 1. A row inserted with only SectionID and SectionName
                        ' therefore already has those values.
                        sql = " 	CREATE TABLE mst_Section ("
                        sql = sql & " 	SectionID INTEGER NOT NULL"
                        sql = sql & " 	, SectionName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, PassWord TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, closingDate INTEGER NOT NULL DEFAULT 31"
                        sql = sql & " 	, salaryDate INTEGER NOT NULL DEFAULT 25"
                        sql = sql & " 	, baseHowtoCalcSalary INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useInTimeCut INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, cutInTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, useOutTimeCut INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, cutOutTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, useInTimeCutBySched INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useOutTimeCutBySched INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useDetailUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat INTEGER NOT NULL DEFAULT 0"
                        ' holydayUpValue, SaturdayUpValue and zangyouUpValue are REAL here, double
                        ' in the Access branch, and money in the SQL Server branch. The stored
                        ' precision therefore differs by backend: money keeps four decimal places,
                        ' while REAL and double are binary floating point.
                        sql = sql & " 	, holydayUpValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouJudgeTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, doCalcTax INTEGER NOT NULL DEFAULT 1"
                        sql = sql & " 	, MidNightHour INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, everyRound INTEGER NOT NULL DEFAULT 1	"
                        sql = sql & " 	, printeachPaper INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try


                    ' Same column probe as for mst_Staff. It runs after mst_Section exists, so
                    ' both older tables and newly created ones end up with addUsualUpWithHoliday.
                    sql = "SELECT addUsualUpWithHoliday FROM mst_Section;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Section ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                    End Try


                    sql = "select * from mst_Classify;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' mst_Classify rows carry a SectionID, which is indexed. This index is
                        ' named SectionID_indx, the one on mst_WorkPat is SectionID_indx2, and the
                        ' one on mst_Staff is SectionID_indx0. A repeated name would make CREATE
                        ' INDEX fail in SQLite.
                        sql = " 	CREATE TABLE mst_Classify ("
                        sql = sql & " 	ClassifyID INTEGER NOT NULL"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ClassifyID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx ON mst_Classify(SectionID);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try


                    sql = "select * from mst_WorkPat;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' mst_WorkPat stores StartTime, OutTime, InTime and EndTime as TEXT in
                        ' SQLite and Access, but as datetime with getdate() defaults in SQL
                        ' Server. Code that reads these columns must handle both forms.
                        sql = " 	CREATE TABLE mst_WorkPat ("
                        sql = sql & " 	WorkPatID INTEGER NOT NULL"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, WorkPatName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StartTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, OutTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, InTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, EndTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (WorkPatID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx2 ON mst_WorkPat(SectionID);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try


                    sql = "select * from mst_SalaryItem;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' mst_SalaryItem is keyed by SalaryItemID and has four flag columns plus
                        ' flgDelete, each with its own index. All six statements run from one
                        ' command text.
                        sql = " 	CREATE TABLE mst_SalaryItem ("
                        sql = sql & " 	SalaryItemID INTEGER NOT NULL NOT NULL"
                        sql = sql & " 	, SalaryItemName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, forKoujo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTax INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forAnyTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTrafic INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SalaryItemID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forKoujo_indx ON mst_SalaryItem(forKoujo);CREATE INDEX forTax_indx ON mst_SalaryItem(forTax);CREATE INDEX forAnyTime_indx ON mst_SalaryItem(forAnyTime);CREATE INDEX forTrafic_indx ON mst_SalaryItem(forTrafic);CREATE INDEX flgDelete_indx ON mst_SalaryItem(flgDelete);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                        ' Seeds five items with explicit IDs 1 to 5 and sortOrder equal to the ID.
                        ' Item 1 has forKoujo 0, forTax 0, forAnyTime 1 and forTrafic 1. Items 2
                        ' to 5 have forKoujo 1 and forTax 1, with the other two flags 0. flgDelete
                        ' keeps its default of 0. These rows are inserted only when the table has
                        ' just been created, so later edits to the items are never overwritten.
                        sql = "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (1,'交通費',0,0,1,1,1);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (2,'健康保険',1,1,0,0,2);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (3,'厚生年金',1,1,0,0,3);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (4,'介護保険',1,1,0,0,4);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (5,'雇用保険',1,1,0,0,5);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    ' One row per pair of SectionID and CloseDay. A second row with the same pair
                    ' is rejected by the composite primary key.
                    sql = "select * from data_SectionDate;"
                    cmd = New SQLiteCommand(sql, wCon)

                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        sql = " 	CREATE TABLE data_SectionDate ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, CloseDay INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyDay INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,CloseDay)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_TimeBand;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' Keyed by SectionID, StaffID and startTime together, so one SectionID and
                        ' StaffID pair may have many rows as long as their startTime values
                        ' differ.
                        sql = " 	CREATE TABLE data_TimeBand ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, TimeZoneName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, upPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, upValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,StaffID,startTime)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_AutoBalance;"
                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' Keyed by SectionID and judgeMinute, so each SectionID has at most one
                        ' balanceMinute for any given judgeMinute.
                        sql = " 	CREATE TABLE data_AutoBalance ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, judgeMinute INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, balanceMinute INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,judgeMinute)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_StaffSection2;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' data_StaffSection2 links StaffID to SectionID with an InDate and is
                        ' keyed by all three columns. InDate is REAL here, double in Access and
                        ' datetime in SQL Server.
                        sql = " 	CREATE TABLE data_StaffSection2 ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                        ' Fills the new table with one row per existing mst_Staff row, copying
                        ' that row's current SectionID and stamping every row with the present
                        ' moment. This depends on mst_Staff having been created earlier in this
                        ' same method. On a fresh database mst_Staff is empty and no rows are
                        ' copied. Each StaffID is unique in mst_Staff, so the copy cannot break
                        ' the primary key.
                        sql = "INSERT INTO data_StaffSection2 (InDate,SectionID,StaffID)"
                        ' Now.ToOADate is the current time as an OLE Automation date: a Double
                        ' whose integer part counts days and whose fraction is the time of day, so
                        ' a fraction of .5 is noon and .25 is 06:00. It is concatenated into the
                        ' SQL text as a number rather than passed as a parameter.
                        sql = sql & " SELECT " & Now.ToOADate & ", SectionID,StaffID FROM mst_Staff;"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_StaffSection;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' data_StaffSection has the same columns and key as data_StaffSection2 and
                        ' is seeded the same way when first created. The two reads of Now happen
                        ' at different moments, so the InDate values of the two tables can differ
                        ' slightly.
                        sql = " 	CREATE TABLE data_StaffSection ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                        sql = "INSERT INTO data_StaffSection (InDate,SectionID,StaffID)"
                        sql = sql & " SELECT " & Now.ToOADate & ", SectionID,StaffID FROM mst_Staff;"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_Salary;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' One salary per pair of StaffID and appDate. Inserting the same pair
                        ' twice is rejected by the primary key.
                        sql = " 	CREATE TABLE data_Salary ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, salary REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,appDate)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_SalaryForItem;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' Keyed by StaffID, SalaryItemID and appDate, where SalaryItemID takes the
                        ' IDs seeded into mst_SalaryItem. forBaseFlg has its own index, created in
                        ' the same command text.
                        sql = " 	CREATE TABLE data_SalaryForItem ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SalaryItemID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, salary REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, forBaseFlg INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SalaryItemID,appDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forBaseFlg_indx ON data_SalaryForItem(forBaseFlg);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_Holyday;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' One holydayName per SectionID and holyday. holyday is TEXT here and
                        ' datetime in SQL Server, so in this branch two rows for one SectionID
                        ' must differ in their holyday text.
                        sql = " 	CREATE TABLE data_Holyday ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holyday TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, holydayName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,holyday)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_RecordTime;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' recordTimeID is the primary key. The indexes on StaffID and SectionID
                        ' have names ending in RT so they do not clash with the names ending in SC
                        ' on data_Schedule.
                        sql = " 	CREATE TABLE data_RecordTime ("
                        sql = sql & " 	recordTimeID INTEGER NOT NULL"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, recordTime REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, recordType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgRevision INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (recordTimeID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX StaffIDRT_indx ON data_RecordTime(StaffID);CREATE INDEX SectionIDRT_indx ON data_RecordTime(SectionID);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    ' Probe for recordDate on data_RecordTime. The three steps in the Catch must
                    ' stay in this order: the index needs the column to exist, and the UPDATE then
                    ' fills the column for rows that were already there. recordDate therefore
                    ' starts equal to recordTime, time of day included.
                    sql = "SELECT recordDate FROM data_RecordTime;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE data_RecordTime ADD recordDate REAL NOT NULL DEFAULT 0"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "CREATE INDEX recordDate_indx ON data_RecordTime(recordDate);"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "UPDATE data_RecordTime SET recordDate = recordTime"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                    End Try

                    sql = "select * from data_Schedule;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' data_Schedule rows are keyed by ScheduleID and indexed on StaffID,
                        ' SectionID and WorkPatID. entryDate, startTime and endTime are REAL here,
                        ' double in Access and datetime in SQL Server.
                        sql = " 	CREATE TABLE data_Schedule ("
                        sql = sql & " 	ScheduleID INTEGER NOT NULL"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, entryDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, WorkPatID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, endTime REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ScheduleID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX StaffIDSC_indx ON data_Schedule(StaffID);CREATE INDEX SectionIDSC_indx ON data_Schedule(SectionID);CREATE INDEX WorkPatID_indx ON data_Schedule(WorkPatID);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from data_ReciptSaraly;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception

                        ' One row per pair of StaffID and SaralyCloseDate, holding the amount and
                        ' total columns for that close date. A second row for the same pair is
                        ' rejected.
                        sql = " 	CREATE TABLE data_ReciptSaraly ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyCloseDate REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, BaseSaraly REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZoneUpSaraly REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, HolydayUpSaraly REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZangyouSaraly REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, Kazeigaku REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, SyotokuTax REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateAll REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateForTax REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoAll REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoForTax REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoutuuHi REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalDays INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalHours REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKyukei REAL NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SaralyCloseDate)"
                        sql = sql & " 	);"

                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                    ' Upgrade driven by a single probe: only mst_Staff is checked for InChildID,
                    ' but the Catch adds the column to four tables. If mst_Section, mst_Classify
                    ' or mst_WorkPat already has InChildID while mst_Staff lacks it, that ALTER
                    ' throws. The error reaches the outer Catch, and TblCheck returns False with
                    ' the remaining statements not run.
                    sql = "SELECT InChildID FROM mst_Staff;"

                    cmd = New SQLiteCommand(sql, wCon)
                    Try
                        dtr = cmd.ExecuteReader
                        dtr.Close()
                    Catch ex As Exception
                        ' This index is wrapped in its own Try so that a failure, such as an index
                        ' of that name already existing, does not stop the column additions that
                        ' follow.
                        sql = "CREATE INDEX SectionID_indx0 ON mst_Staff(SectionID);"
                        cmd = New SQLiteCommand(sql, wCon)
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex2 As Exception
                        End Try

                        sql = "ALTER TABLE mst_Staff ADD InChildID int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Section ADD InChildID int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Classify ADD InChildID int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_WorkPat ADD InChildID int NOT NULL DEFAULT 0 "
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                        ' The four InChildID indexes are numbered 0 to 3 because SQLite index
                        ' names must be unique across the whole database, even for different
                        ' tables.
                        sql = "CREATE INDEX InChildID_indx0 ON mst_Staff(InChildID);"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx1 ON mst_Section(InChildID);"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx2 ON mst_Classify(InChildID);"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx3 ON mst_WorkPat(InChildID);"
                        cmd = New SQLiteCommand(sql, wCon)
                        cmd.ExecuteNonQuery()

                    End Try

                ' Access branch: whether a table exists is read from the OLE DB schema table
                ' rather than found by probing, while added columns are still detected with probe
                ' SELECTs. The Access OLE DB provider runs one SQL statement per command, so
                ' statements that the SQLite branch sends together are sent one by one here.
                Case DBTypes.Access

                    ' Fetched once, before any table is created. The restriction array filters on
                    ' a table type of TABLE, which leaves out views and system tables. dt is not
                    ' refreshed, so a table created later in this run does not appear in it; this
                    ' does no harm because each name is looked up only once.
                    Dim dt As DataTable = wCon.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                    ' ood is used only by the column probes. In this branch, whether a table
                    ' exists comes from dt.
                    Dim ood As OleDbDataReader
                    Dim chk As Boolean

                    Dim i As Integer

                    Dim oldcmd As OleDbCommand

                    chk = False
                    ' Linear scan for the table name. chk ends True only if some row's TABLE_NAME
                    ' equals the name, and the same scan is repeated for every table below.
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "ZipCode" Then
                            chk = True
                            Exit For
                        End If
                    Next

                    ' chk is still False only when the scan found no matching row, and only then
                    ' is the table created.
                    If chk = False Then

                        ' Same ZipCode definition as in the SQLite branch, executed as a single
                        ' statement. The index is created by a separate command afterwards.
                        sql = "CREATE TABLE ZipCode("
                        sql = sql & "	全国地方公共団体コード INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	郵便番号5 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	郵便番号7 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	都道府県名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	市区町村名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	町域名カナ text NOT NULL DEFAULT '' ,"
                        sql = sql & "	都道府県名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	市区町村名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	町域名 text NOT NULL DEFAULT '' ,"
                        sql = sql & "	FLG1 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG2 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG3 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG4 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG5 INTEGER NOT NULL DEFAULT 0,"
                        sql = sql & "	FLG6 INTEGER NOT NULL DEFAULT 0"
                        sql = sql & ");"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        sql = "CREATE INDEX 郵便番号7_indx ON ZipCode(郵便番号7);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                    End If


                    ' The flag is reset before each scan, so a match found for the previous table
                    ' cannot carry over into this check.
                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "base_Basic" Then
                            chk = True
                            Exit For
                        End If
                    Next

                    If chk = False Then

                        sql = " 	CREATE TABLE base_Basic ("
                        sql = sql & " 	ItemName text NOT NULL DEFAULT ''"
                        sql = sql & " 	, ItemValue text NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ItemName)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "base_holyday" Then
                            chk = True
                            Exit For
                        End If
                    Next

                    If chk = False Then

                        ' The Access table names two columns dbname_Month and dbname_date, where
                        ' the other backends use Month and date. Code that reads or writes
                        ' base_holyday on Access must use these names. The INSERTs below spell the
                        ' second one dbname_Date, which still matches because Access column names
                        ' ignore case.
                        sql = " 	CREATE TABLE base_holyday ("
                        sql = sql & " 	HolydayID INTEGER NOT NULL"
                        sql = sql & " 	, HolydayName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, dbname_Month INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, type INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, dbname_date INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Nweek INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Dweek INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (HolydayID)"
                        sql = sql & " 	);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        ' Each seed row is its own command, since the provider runs one statement
                        ' at a time. The values match the other branches row for row.
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (1,'元旦',1,0,1,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (2,'成人の日',1,1,0,2,1);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (3,'建国記念の日',2,0,11,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (4,'昭和の日',4,0,29,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (5,'憲法記念日',5,0,3,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (6,'みどりの日',5,0,4,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (7,'こどもの日',5,0,5,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (8,'海の日',7,1,0,3,1);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (9,'敬老の日',9,1,0,3,1);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (10,'体育の日',10,1,0,2,1);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (11,'文化の日',11,0,3,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (12,'勤労感謝の日',11,0,23,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "INSERT INTO base_holyday (HolydayID,HolydayName,dbname_Month,type,dbname_Date,Nweek,Dweek) VALUES (13,'天皇誕生日',12,0,23,0,0);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "mst_Staff" Then
                            chk = True
                            Exit For
                        End If
                    Next


                    If chk = False Then

                        sql = " 	CREATE TABLE mst_Staff ("
                        ' IDENTITY (1, 1) numbers StaffID automatically from 1. Two columns are
                        ' named differently from the other backends: dbname_PassWord and
                        ' dbname_memo take the place of PassWord and memo.
                        sql = sql & " 	StaffID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, permission INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffCode TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffNameKana TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, dbname_PassWord TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, SaralyType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SinkokuType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, FuyouSuu INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SundayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, MondayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, TuesdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, WednesdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ThirthdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, FridayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, PostCode TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Pref TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, City TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Address TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Building TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Tel TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, Mobile TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, incomeDate TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellPost TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellPref TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellCity TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellAddress TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellBuilding TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellTell TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ComeTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, tellMemo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, station TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeMemo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, BirthDay TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, sex INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, eto INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, Email TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, dbname_memo TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, notIndicate INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, UseStaffTimeZone INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, baseJikyuu INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoZoneUp INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoHolydayUp INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, DoFurikomi INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        ' The two indexes are created one per command after the table, for the
                        ' same one-statement-per-command reason.
                        sql = "CREATE INDEX permission_indx ON mst_Staff(permission);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        sql = "CREATE INDEX ClassifyID_indx ON mst_Staff(ClassifyID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    ' Column probe as in the SQLite branch, using OleDbCommand and its reader
                    ' here. A missing column makes ExecuteReader throw, which triggers the ALTER.
                    sql = "SELECT addUsualUpWithHoliday FROM mst_Staff;"
                    oldcmd = New OleDbCommand(sql, wCon)
                    Try
                        ood = oldcmd.ExecuteReader
                        ood.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Staff ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End Try


                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "mst_Section" Then
                            chk = True
                            Exit For
                        End If
                    Next

                    If chk = False Then

                        sql = " 	CREATE TABLE mst_Section ("
                        ' mst_Section on Access has the same columns and defaults as elsewhere.
                        ' SectionID is numbered automatically, the password column is renamed
                        ' dbname_PassWord, and the three UpValue columns are typed double.
                        sql = sql & " 	SectionID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, dbname_PassWord TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, closingDate INTEGER NOT NULL DEFAULT 31"
                        sql = sql & " 	, salaryDate INTEGER NOT NULL DEFAULT 25"
                        sql = sql & " 	, baseHowtoCalcSalary INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useInTimeCut INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, cutInTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, useOutTimeCut INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, cutOutTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, useInTimeCutBySched INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useOutTimeCutBySched INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, useDetailUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouJudgeTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	, doCalcTax INTEGER NOT NULL DEFAULT 1"
                        sql = sql & " 	, MidNightHour INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, everyRound INTEGER NOT NULL DEFAULT 1	"
                        sql = sql & " 	, printeachPaper INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()


                    End If

                    sql = "SELECT addUsualUpWithHoliday FROM mst_Section;"
                    oldcmd = New OleDbCommand(sql, wCon)
                    Try
                        ood = oldcmd.ExecuteReader
                        ood.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Section ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End Try


                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "mst_Classify" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE mst_Classify ("
                        sql = sql & " 	ClassifyID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ClassifyID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx ON mst_Classify(SectionID);"

                        ' Splits the text on semicolons and runs each non-empty piece as its own
                        ' command. For this text the pieces are the CREATE TABLE, the CREATE INDEX
                        ' with its leading spaces and tabs, and an empty string after the last
                        ' semicolon, which the check skips. Text with a semicolon inside a literal
                        ' would be cut at that point, so only statement lists without such
                        ' semicolons can go through this loop.
                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "mst_WorkPat" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE mst_WorkPat ("
                        sql = sql & " 	WorkPatID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, WorkPatName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StartTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, OutTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, InTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, EndTime TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (WorkPatID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx2 ON mst_WorkPat(SectionID);"

                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "mst_SalaryItem" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    ' Three steps for this table: the CREATE TABLE and five CREATE INDEX
                    ' statements are split and run, and then the five seed INSERTs are split and
                    ' run.
                    If chk = False Then
                        sql = " 	CREATE TABLE mst_SalaryItem ("
                        sql = sql & " 	SalaryItemID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SalaryItemName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, forKoujo INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTax INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forAnyTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTrafic INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SalaryItemID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forKoujo_indx ON mst_SalaryItem(forKoujo);CREATE INDEX forTax_indx ON mst_SalaryItem(forTax);CREATE INDEX forAnyTime_indx ON mst_SalaryItem(forAnyTime);CREATE INDEX forTrafic_indx ON mst_SalaryItem(forTrafic);CREATE INDEX flgDelete_indx ON mst_SalaryItem(flgDelete);"

                        ' For this text Split yields seven pieces: one CREATE TABLE, five CREATE
                        ' INDEX statements, and the trailing empty string, which is skipped.
                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next

                        ' Inserts the same five items as the SQLite branch, with explicit
                        ' SalaryItemID values 1 to 5 and matching sortOrder values.
                        sql = "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (1,'交通費',0,0,1,1,1);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (2,'健康保険',1,1,0,0,2);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (3,'厚生年金',1,1,0,0,3);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (4,'介護保険',1,1,0,0,4);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemID,SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES (5,'雇用保険',1,1,0,0,5);"

                        ' sqls and si are reused from the index loop above. Split returns a new
                        ' array, so nothing from the earlier pieces remains; this time there are
                        ' five INSERTs and a trailing empty piece.
                        sqls = Split(sql, ";")
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next
                    End If


                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_SectionDate" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then

                        sql = " 	CREATE TABLE data_SectionDate ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, CloseDay INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyDay INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,CloseDay)"
                        sql = sql & " 	);"

                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_TimeBand" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_TimeBand ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, TimeZoneName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, upPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, upValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,StaffID,startTime)"
                        sql = sql & " 	);"

                        ' A single statement, so it goes straight to one command without a split.
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_AutoBalance" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_AutoBalance ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, judgeMinute INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, balanceMinute INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,judgeMinute)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If


                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_StaffSection2" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_StaffSection2 ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        ' Same seeding as the SQLite branch: one row per mst_Staff row, with the
                        ' current OLE Automation date as InDate. mst_Staff exists by this point
                        ' because its block runs earlier.
                        sql = "INSERT INTO data_StaffSection2 (InDate,SectionID,StaffID)"
                        sql = sql & " SELECT " & Now.ToOADate & ", SectionID,StaffID FROM mst_Staff;"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_StaffSection" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_StaffSection ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        sql = "INSERT INTO data_StaffSection (InDate,SectionID,StaffID)"
                        sql = sql & " SELECT " & Now.ToOADate & ", SectionID,StaffID FROM mst_Staff;"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_Salary" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_Salary ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	, salary double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,appDate)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_SalaryForItem" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_SalaryForItem ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SalaryItemID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, salary double NOT NULL DEFAULT 0"
                        sql = sql & " 	, forBaseFlg INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SalaryItemID,appDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forBaseFlg_indx ON data_SalaryForItem(forBaseFlg);"

                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next

                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_Holyday" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_Holyday ("
                        sql = sql & " 	SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, holyday TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	, holydayName TEXT NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,holyday)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_RecordTime" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    ' recordTimeID is numbered automatically. The two indexes are split off and
                    ' run one per command.
                    If chk = False Then
                        sql = " 	CREATE TABLE data_RecordTime ("
                        sql = sql & " 	recordTimeID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, recordTime double NOT NULL DEFAULT 0"
                        sql = sql & " 	, recordType INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgRevision INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (recordTimeID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX StaffIDRT_indx ON data_RecordTime(StaffID);CREATE INDEX SectionIDRT_indx ON data_RecordTime(SectionID);"

                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next

                    End If

                    sql = "SELECT recordDate FROM data_RecordTime;"
                    oldcmd = New OleDbCommand(sql, wCon)
                    Try
                        ood = oldcmd.ExecuteReader
                        ood.Close()
                    Catch ex As Exception
                        ' On Access only the column is added. There is no index on recordDate and
                        ' no copy from recordTime, so rows that existed before keep recordDate at
                        ' 0.
                        sql = "ALTER TABLE data_RecordTime ADD recordDate double NOT NULL DEFAULT 0"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End Try

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_Schedule" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_Schedule ("
                        sql = sql & " 	ScheduleID INTEGER IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, entryDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	, WorkPatID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime double NOT NULL DEFAULT 0"
                        sql = sql & " 	, endTime double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ScheduleID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX StaffIDSC_indx ON data_Schedule(StaffID);CREATE INDEX SectionIDSC_indx ON data_Schedule(SectionID);CREATE INDEX WorkPatID_indx ON data_Schedule(WorkPatID);"

                        Dim sqls As String() = Split(sql, ";")
                        Dim si As Integer
                        For si = 0 To UBound(sqls)
                            If sqls(si) <> "" Then
                                oldcmd = New OleDbCommand(sqls(si), wCon)
                                oldcmd.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    chk = False
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("TABLE_NAME").ToString = "data_ReciptSaraly" Then
                            chk = True
                            Exit For
                        End If
                    Next
                    If chk = False Then
                        sql = " 	CREATE TABLE data_ReciptSaraly ("
                        sql = sql & " 	StaffID INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyCloseDate double NOT NULL DEFAULT 0"
                        sql = sql & " 	, BaseSaraly double NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZoneUpSaraly double NOT NULL DEFAULT 0"
                        sql = sql & " 	, HolydayUpSaraly double NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZangyouSaraly double NOT NULL DEFAULT 0"
                        sql = sql & " 	, Kazeigaku double NOT NULL DEFAULT 0"
                        sql = sql & " 	, SyotokuTax double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateAll double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateForTax double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoAll double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoForTax double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoutuuHi double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalDays INTEGER NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalHours double NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKyukei double NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SaralyCloseDate)"
                        sql = sql & " 	);"

                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                    End If

                    ' Same InChildID upgrade as the SQLite branch, with the same single probe on
                    ' mst_Staff and the same outcome if another table already has the column.
                    sql = "SELECT InChildID FROM mst_Staff;"
                    oldcmd = New OleDbCommand(sql, wCon)
                    Try
                        ood = oldcmd.ExecuteReader
                        ood.Close()
                    Catch ex As Exception

                        ' Own Try, so an error on this index, such as the index already existing,
                        ' does not skip the ALTERs below.
                        sql = "CREATE INDEX SectionID_indx0 ON mst_Staff(SectionID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        Try
                            oldcmd.ExecuteNonQuery()
                        Catch exx As Exception
                        End Try
                        sql = "ALTER TABLE mst_Staff ADD InChildID int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Section ADD InChildID int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Classify ADD InChildID int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_WorkPat ADD InChildID int NOT NULL DEFAULT 0 "
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                        sql = "CREATE INDEX InChildID_indx0 ON mst_Staff(InChildID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx1 ON mst_Section(InChildID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx2 ON mst_Classify(InChildID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx3 ON mst_WorkPat(InChildID);"
                        oldcmd = New OleDbCommand(sql, wCon)
                        oldcmd.ExecuteNonQuery()

                    End Try

                ' SQL Server branch, also taken for any DBType that is neither SQLite nor Access.
                ' Whether a table exists is read from sysobjects. Whole batches, including several
                ' CREATE and INSERT statements, go in one SqlCommand.
                Case Else

                    Dim sdr As SqlDataReader

                    Dim scmd As SqlCommand


                    ' sysobjects rows with type 'U' are user tables, so HasRows is True exactly
                    ' when a user table with that name exists in the current database. The reader
                    ' is closed before the next command because a SqlConnection without MARS
                    ' allows only one open reader at a time.
                    sql = "select * from sysobjects  where type = 'U' AND name = 'ZipCode';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ' ary holds the answer for the current table and is overwritten by every later
                    ' check.
                    Dim ary As Boolean = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        ' On SQL Server, ZipCode has typed varchar columns with the Japanese_CI_AS
                        ' collation and nullable smallint flags. The column order and types must
                        ' stay in step with CreateDataTable, because PostCode fills this table
                        ' with SqlBulkCopy, which maps DataTable columns to table columns by
                        ' position.
                        sql = "CREATE TABLE [dbo].[ZipCode]("
                        sql = sql & "	[全国地方公共団体コード] [int] NOT NULL,"
                        sql = sql & "	[郵便番号5] [varchar](5) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[郵便番号7] [varchar](7) COLLATE Japanese_CI_AS NOT NULL,"
                        sql = sql & "	[都道府県名カナ] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[市区町村名カナ] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[町域名カナ] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[都道府県名] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[市区町村名] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[町域名] [varchar](100) COLLATE Japanese_CI_AS NULL,"
                        sql = sql & "	[FLG1] [smallint] NULL,"
                        sql = sql & "	[FLG2] [smallint] NULL,"
                        sql = sql & "	[FLG3] [smallint] NULL,"
                        sql = sql & "	[FLG4] [smallint] NULL,"
                        sql = sql & "	[FLG5] [smallint] NULL,"
                        sql = sql & "	[FLG6] [smallint] NULL"
                        sql = sql & ") ON [PRIMARY];"
                        ' The index follows in the same batch. On SQL Server, index names need
                        ' only be unique within their table.
                        sql = sql & "CREATE INDEX 郵便番号7_indx ON ZipCode(郵便番号7);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If


                    sql = "select * from sysobjects  where type = 'U' AND name = 'base_Basic';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then

                        ' ItemName is varchar(50) and the primary key, so a name longer than 50
                        ' characters is rejected. ItemValue holds up to 4000 characters.
                        sql = " 	CREATE TABLE [dbo].[base_Basic] ("
                        sql = sql & " 	ItemName varchar(50) NOT NULL DEFAULT ''"
                        sql = sql & " 	, ItemValue varchar(4000) NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ItemName)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'base_holyday';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[base_holyday] ("
                        ' HolydayID is a plain int key rather than an IDENTITY column, so the seed
                        ' INSERTs set it directly. HolydayName allows up to 20 characters.
                        sql = sql & " 	HolydayID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, HolydayName varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Month int NOT NULL DEFAULT 0"
                        sql = sql & " 	, type int NOT NULL DEFAULT 0"
                        sql = sql & " 	, date int NOT NULL DEFAULT 0"
                        sql = sql & " 	, Nweek int NOT NULL DEFAULT 0"
                        sql = sql & " 	, Dweek int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (HolydayID)"
                        sql = sql & " 	);"
                        ' The 13 seed rows are appended to the CREATE batch and run in the same
                        ' ExecuteNonQuery. They match the SQLite and Access seeds.
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (1,'元旦',1,0,1,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (2,'成人の日',1,1,0,2,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (3,'建国記念の日',2,0,11,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (4,'昭和の日',4,0,29,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (5,'憲法記念日',5,0,3,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (6,'みどりの日',5,0,4,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (7,'こどもの日',5,0,5,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (8,'海の日',7,1,0,3,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (9,'敬老の日',9,1,0,3,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (10,'体育の日',10,1,0,2,1);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (11,'文化の日',11,0,3,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (12,'勤労感謝の日',11,0,23,0,0);"
                        sql = sql & "INSERT INTO base_holyday (HolydayID,HolydayName,Month,type,date,Nweek,Dweek) VALUES (13,'天皇誕生日',12,0,23,0,0);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    ' mst_Staff must exist before the addUsualUpWithHoliday probe and the
                    ' data_StaffSection seeding further down, since both of them read it.
                    sql = "select * from sysobjects  where type = 'U' AND name = 'mst_Staff';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[mst_Staff] ("
                        ' On SQL Server the text columns have fixed maximum lengths, for example
                        ' varchar(20) for StaffName and varchar(100) for Address. incomeDate and
                        ' BirthDay are datetime with a getdate() default, unlike the TEXT columns
                        ' of the other backends.
                        sql = sql & " 	StaffID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, permission int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffCode varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffName varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, StaffNameKana varchar(40) NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, PassWord varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, SaralyType int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SinkokuType int NOT NULL DEFAULT 0"
                        sql = sql & " 	, FuyouSuu int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SundayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, MondayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, TuesdayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, WednesdayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, ThirthdayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, FridayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, PostCode varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Pref varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, City varchar(40) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Address varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Building varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Tel varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, Mobile varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, incomeDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, tellPost varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellPref varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellCity varchar(40) NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellAddress varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellBuilding varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, tellTell varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeNo int NOT NULL DEFAULT 0"
                        sql = sql & " 	, ComeTime int NOT NULL DEFAULT 0"
                        sql = sql & " 	, tellMemo varchar(200) NOT NULL DEFAULT ''"
                        sql = sql & " 	, station varchar(40) NOT NULL DEFAULT ''"
                        sql = sql & " 	, HowToComeMemo varchar(400) NOT NULL DEFAULT ''"
                        sql = sql & " 	, BirthDay datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, sex int NOT NULL DEFAULT 0"
                        sql = sql & " 	, eto int NOT NULL DEFAULT 0"
                        sql = sql & " 	, Email varchar(200) NOT NULL DEFAULT ''"
                        sql = sql & " 	, memo varchar(400) NOT NULL DEFAULT ''"
                        sql = sql & " 	, notIndicate int NOT NULL DEFAULT 0"
                        sql = sql & " 	, UseStaffTimeZone int NOT NULL DEFAULT 0"
                        sql = sql & " 	, baseJikyuu int NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoZoneUp int NOT NULL DEFAULT 0"
                        sql = sql & " 	, NoHolydayUp int NOT NULL DEFAULT 0"
                        sql = sql & " 	, DoFurikomi int NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        ' SectionID is indexed here under the name SectionID_indx, a name this
                        ' branch also uses on mst_Classify, data_RecordTime and data_Schedule. SQL
                        ' Server allows this because index names are scoped to their table.
                        sql = sql & " 	CREATE INDEX permission_indx ON mst_Staff(permission);CREATE INDEX SectionID_indx ON mst_Staff(SectionID);CREATE INDEX ClassifyID_indx ON mst_Staff(ClassifyID);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    ' Column probe: SQL Server reports an invalid column name when the column is
                    ' missing, ExecuteReader throws, and the Catch adds the column. As in the
                    ' other branches, this runs after the CREATE, so newly made tables gain the
                    ' column too.
                    sql = "SELECT addUsualUpWithHoliday FROM mst_Staff;"
                    scmd = New SqlCommand(sql, wCon)
                    Try
                        sdr = scmd.ExecuteReader
                        sdr.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Staff ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End Try

                    sql = "select * from sysobjects  where type = 'U' AND name = 'mst_Section';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[mst_Section] ("
                        sql = sql & " 	SectionID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionName varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, LoginID varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, PassWord varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, closingDate int NOT NULL DEFAULT 31"
                        sql = sql & " 	, salaryDate int NOT NULL DEFAULT 25"
                        sql = sql & " 	, baseHowtoCalcSalary int NOT NULL DEFAULT 0"
                        sql = sql & " 	, useInTimeCut int NOT NULL DEFAULT 0"
                        ' cutInTime and cutOutTime are datetime here but TEXT in SQLite and
                        ' Access. The UpValue columns below use money, which keeps four decimal
                        ' places.
                        sql = sql & " 	, cutInTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, useOutTimeCut int NOT NULL DEFAULT 0"
                        sql = sql & " 	, cutOutTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, useInTimeCutBySched int NOT NULL DEFAULT 0"
                        sql = sql & " 	, useOutTimeCutBySched int NOT NULL DEFAULT 0"
                        sql = sql & " 	, useDetailUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouJudgeTime int NOT NULL DEFAULT 0"
                        sql = sql & " 	, zangyouUpValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	, doCalcTax int NOT NULL DEFAULT 1"
                        sql = sql & " 	, MidNightHour int NOT NULL DEFAULT 0"
                        sql = sql & " 	, everyRound int NOT NULL DEFAULT 1	"
                        sql = sql & " 	, printeachPaper int NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If


                    ' Same column probe for mst_Section, again placed after its CREATE block.
                    sql = "SELECT addUsualUpWithHoliday FROM mst_Section;"
                    scmd = New SqlCommand(sql, wCon)
                    Try
                        sdr = scmd.ExecuteReader
                        sdr.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Section ADD addUsualUpWithHoliday int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End Try

                    sql = "select * from sysobjects  where type = 'U' AND name = 'mst_Classify';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[mst_Classify] ("
                        sql = sql & " 	ClassifyID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, ClassifyName varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation varchar(6) NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo int NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ClassifyID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx ON mst_Classify(SectionID);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'mst_WorkPat';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[mst_WorkPat] ("
                        sql = sql & " 	WorkPatID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, WorkPatName varchar(100) NOT NULL DEFAULT ''"
                        sql = sql & " 	, abbreviation varchar(6) NOT NULL DEFAULT ''"
                        sql = sql & " 	, symbolNo int NOT NULL DEFAULT 0"
                        sql = sql & " 	, StartTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, OutTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, InTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, EndTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, sortOrder int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (WorkPatID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX SectionID_indx2 ON mst_WorkPat(SectionID);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'mst_SalaryItem';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[mst_SalaryItem] ("
                        sql = sql & " 	SalaryItemID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, SalaryItemName varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, forKoujo int NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTax int NOT NULL DEFAULT 0"
                        sql = sql & " 	, forAnyTime int NOT NULL DEFAULT 0"
                        sql = sql & " 	, forTrafic int NOT NULL DEFAULT 0"
                        sql = sql & " 	, sortOrder int NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SalaryItemID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forKoujo_indx ON mst_SalaryItem(forKoujo);CREATE INDEX forTax_indx ON mst_SalaryItem(forTax);CREATE INDEX forAnyTime_indx ON mst_SalaryItem(forAnyTime);CREATE INDEX forTrafic_indx ON mst_SalaryItem(forTrafic);CREATE INDEX flgDelete_indx ON mst_SalaryItem(flgDelete);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                        ' SalaryItemID is an IDENTITY column, and SQL Server rejects explicit
                        ' values for it unless IDENTITY_INSERT is on, so these INSERTs leave it
                        ' out. On a freshly created table the five rows get IDs 1 to 5 in
                        ' insertion order, which matches the explicit IDs used by the other
                        ' branches.
                        sql = "INSERT INTO mst_SalaryItem (SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES ('交通費',0,0,1,1,1);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES ('健康保険',1,1,0,0,2);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES ('厚生年金',1,1,0,0,3);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES ('介護保険',1,1,0,0,4);"
                        sql = sql & "INSERT INTO mst_SalaryItem (SalaryItemName,forKoujo,forTax,forAnyTime,forTrafic,sortOrder)"
                        sql = sql & " VALUES ('雇用保険',1,1,0,0,5);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_SectionDate';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_SectionDate] ("
                        sql = sql & " 	SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, CloseDay int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyDay int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,CloseDay)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_TimeBand';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_TimeBand] ("
                        sql = sql & " 	SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime int NOT NULL DEFAULT 0"
                        sql = sql & " 	, TimeZoneName varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	, upPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, upValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, holydayUpValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpPat int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaturdayUpValue money NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,StaffID,startTime)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_AutoBalance';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_AutoBalance] ("
                        sql = sql & " 	SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, judgeMinute int NOT NULL DEFAULT 0"
                        sql = sql & " 	, balanceMinute int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,judgeMinute)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If


                    ' data_StaffSection2 is checked after mst_Staff, so its seed copy can read the
                    ' current staff rows.
                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_StaffSection2';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_StaffSection2] ("
                        sql = sql & " 	StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                        sql = "INSERT INTO data_StaffSection2 (InDate,SectionID,StaffID)"
                        ' The date goes into the SQL text as a quoted string in the current
                        ' culture's short date format, with no time part. SQL Server converts it
                        ' to datetime using its own date settings, and every copied row gets
                        ' midnight of the current day.
                        sql = sql & " SELECT '" & Now.ToShortDateString & "', SectionID,StaffID FROM mst_Staff;"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_StaffSection';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_StaffSection] ("
                        sql = sql & " 	StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, InDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SectionID,InDate)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                        sql = "INSERT INTO data_StaffSection (InDate,SectionID,StaffID)"
                        sql = sql & " SELECT '" & Now.ToShortDateString & "', SectionID,StaffID FROM mst_Staff;"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_Salary';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then

                        sql = " 	CREATE TABLE [dbo].[data_Salary] ("
                        sql = sql & " 	StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, salary money NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,appDate)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_SalaryForItem';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_SalaryForItem] ("
                        sql = sql & " 	StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SalaryItemID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, salary money NOT NULL DEFAULT 0"
                        sql = sql & " 	, forBaseFlg int NOT NULL DEFAULT 0"
                        sql = sql & " 	, appDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SalaryItemID,appDate)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX forBaseFlg_indx ON data_SalaryForItem(forBaseFlg);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_Holyday';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then

                        sql = " 	CREATE TABLE [dbo].[data_Holyday] ("
                        sql = sql & " 	SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, holyday datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, holydayName varchar(20) NOT NULL DEFAULT ''"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (SectionID,holyday)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_RecordTime';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then

                        sql = " 	CREATE TABLE [dbo].[data_RecordTime] ("
                        sql = sql & " 	recordTimeID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        ' recordTime is a datetime with a getdate() default. The index names
                        ' StaffID_indx and SectionID_indx repeat names used on other tables, which
                        ' SQL Server allows because index names are scoped to their table.
                        sql = sql & " 	, recordTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, recordType int NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgRevision int NOT NULL DEFAULT 0"
                        sql = sql & " 	, flgDelete int NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (recordTimeID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        sql = sql & " 	CREATE INDEX StaffID_indx ON data_RecordTime(StaffID);CREATE INDEX SectionID_indx ON data_RecordTime(SectionID);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    ' Probe for recordDate. It also runs right after data_RecordTime has just been
                    ' created, which is how a new table gets the column.
                    sql = "SELECT recordDate FROM data_RecordTime;"
                    scmd = New SqlCommand(sql, wCon)
                    Try
                        sdr = scmd.ExecuteReader
                        sdr.Close()
                    Catch ex As Exception
                        ' The UPDATE is sent as its own command after the column exists. SQL
                        ' Server compiles a batch as a whole, so an UPDATE that names the new
                        ' column in the same batch as the ALTER would fail to compile. The UPDATE
                        ' sets recordDate to recordTime on every existing row. Rows inserted later
                        ' get getdate() unless a value is supplied.
                        sql = "ALTER TABLE data_RecordTime ADD recordDate datetime NOT NULL DEFAULT getdate();"
                        sql = sql & "CREATE INDEX recordDate_indx ON data_RecordTime(recordDate);"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "UPDATE data_RecordTime SET recordDate = recordTime"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End Try


                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_Schedule';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_Schedule] ("
                        sql = sql & " 	ScheduleID int IDENTITY (1, 1) NOT NULL"
                        sql = sql & " 	, StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SectionID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, entryDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, WorkPatID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, startTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, endTime datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (ScheduleID)"
                        sql = sql & " 	);"
                        sql = sql & " 	"
                        ' Three indexes, created in the same batch as the table.
                        sql = sql & " 	CREATE INDEX StaffID_indx ON data_Schedule(StaffID);CREATE INDEX SectionID_indx ON data_Schedule(SectionID);CREATE INDEX WorkPatID_indx ON data_Schedule(WorkPatID);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End If

                    sql = "select * from sysobjects  where type = 'U' AND name = 'data_ReciptSaraly';"
                    scmd = New SqlCommand(sql, wCon)
                    sdr = scmd.ExecuteReader
                    ary = sdr.HasRows
                    sdr.Close()

                    If ary = False Then
                        sql = " 	CREATE TABLE [dbo].[data_ReciptSaraly] ("
                        sql = sql & " 	StaffID int NOT NULL DEFAULT 0"
                        sql = sql & " 	, SaralyCloseDate datetime NOT NULL DEFAULT getdate()"
                        sql = sql & " 	, BaseSaraly money NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZoneUpSaraly money NOT NULL DEFAULT 0"
                        sql = sql & " 	, HolydayUpSaraly money NOT NULL DEFAULT 0"
                        sql = sql & " 	, ZangyouSaraly money NOT NULL DEFAULT 0"
                        sql = sql & " 	, Kazeigaku money NOT NULL DEFAULT 0"
                        sql = sql & " 	, SyotokuTax money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateAll money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalTeateForTax money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoAll money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoujoForTax money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKoutuuHi money NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalDays int NOT NULL DEFAULT 0"
                        ' decimal(6,2) holds six digits with two after the point, so totalHours
                        ' and totalKyukei can go up to 9999.99. A larger value raises an
                        ' arithmetic overflow error on insert.
                        sql = sql & " 	, totalHours decimal(6,2) NOT NULL DEFAULT 0"
                        sql = sql & " 	, totalKyukei decimal(6,2) NOT NULL DEFAULT 0"
                        sql = sql & " 	"
                        sql = sql & " 	, PRIMARY KEY (StaffID,SaralyCloseDate)"
                        sql = sql & " 	);"

                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                    End If

                    ' Same InChildID upgrade as the other branches. Unlike them, this Catch
                    ' creates no SectionID index; mst_Staff receives SectionID_indx when this
                    ' branch creates the table.
                    sql = "SELECT InChildID FROM mst_Staff;"
                    scmd = New SqlCommand(sql, wCon)
                    Try
                        sdr = scmd.ExecuteReader
                        sdr.Close()
                    Catch ex As Exception
                        sql = "ALTER TABLE mst_Staff ADD InChildID int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Section ADD InChildID int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_Classify ADD InChildID int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "ALTER TABLE mst_WorkPat ADD InChildID int NOT NULL DEFAULT 0 "
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()

                        sql = "CREATE INDEX InChildID_indx0 ON mst_Staff(InChildID);"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx1 ON mst_Section(InChildID);"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx2 ON mst_Classify(InChildID);"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                        sql = "CREATE INDEX InChildID_indx3 ON mst_WorkPat(InChildID);"
                        scmd = New SqlCommand(sql, wCon)
                        scmd.ExecuteNonQuery()
                    End Try

            End Select


            ' Set only after every step of the chosen branch has run without an exception
            ' escaping.
            TblCheck = True
        Catch ex As Exception
            ' The beep is the only sign of failure besides the False result, because the exception
            ' itself is discarded.
            Beep()
        End Try
        ' Runs after both success and failure, since the Try above catches everything. It is
        ' skipped only when Open itself threw.
        wCon.Close()
    End Function


    ''' <summary>
    ''' Replaces the contents of ZipCode with the rows of a comma-separated file. SQLite and Access
    ''' delete the old rows and insert the new ones row by row inside one transaction, so the table
    ''' ends up either fully replaced or unchanged. SQL Server deletes the rows and then bulk-copies
    ''' a DataTable built by GetZipCodeDataTable. Returns True on success. Failures after the
    ''' connection opens are caught and leave the implicit False, while a failure to open the
    ''' connection propagates to the caller.
    ''' </summary>
    Public Function PostCode(ByVal motoFile As String) As Boolean

        ' The branch taken here must match the backend on which TblCheck created ZipCode, since
        ' the column types and the way rows are loaded differ per backend.
        Select Case DBType

            Case DBTypes.SQLite

                Dim mcn As SQLiteConnection
                mcn = New SQLiteConnection
                mcn.ConnectionString = pbl_strConnectionString

                mcn.Open()
                ' The delete and every insert share this transaction, so a failure on any line
                ' rolls back the delete too and the old rows survive. SQLite would otherwise
                ' commit each statement on its own.
                Dim transaction = mcn.BeginTransaction
                Try
                    Dim sql As String
                    Dim cmd As SQLiteCommand


                    sql = "DELETE FROM ZipCode;"
                    cmd = New SQLiteCommand(sql, mcn)
                    cmd.Transaction = transaction
                    cmd.ExecuteNonQuery()

                    ' The file is decoded with code page 932, the Japanese Shift_JIS encoding. A
                    ' file in another encoding is still read without error, but its text comes out
                    ' garbled.
                    Using reader As StreamReader = New StreamReader(motoFile, System.Text.Encoding.GetEncoding(932))
                        Dim bff As String
                        Dim aaa() As String

                        ' The first ReadLine happens before the loop, and each pass inserts the
                        ' line it holds, then reads the next. At end of file, ReadLine returns
                        ' Nothing, and the loop stops because VB compares Nothing equal to "". A
                        ' blank line in the file also ends the import at that point.
                        bff = reader.ReadLine
                        Do While bff <> ""
                            ' Split breaks the line at every comma and ignores quotes, so a quoted
                            ' field that contains a comma becomes two pieces and shifts every
                            ' later field. For a line starting 1,"23","4567890", aaa(0) is 1 and
                            ' aaa(1) is "23" with its quotes, which are removed below.
                            aaa = Split(bff, ",")
                            ' Lines with fewer than eight pieces are skipped without error.
                            If aaa.Length >= 8 Then
                                sql = "INSERT INTO ZipCode (全国地方公共団体コード,郵便番号5,郵便番号7,都道府県名カナ,市区町村名カナ,町域名カナ,都道府県名,市区町村名,町域名) VALUES ("
                                ' Named parameters @p0 to @p8 carry the nine values, so quotes or
                                ' other special characters in the data need no escaping in the SQL
                                ' text.
                                sql = sql & "@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8"
                                sql = sql & ");"
                                cmd = New SQLiteCommand(sql, mcn)
                                cmd.Transaction = transaction
                                ' Every value is passed as a string with all double quotes
                                ' removed. SQLite's INTEGER affinity on 全国地方公共団体コード stores text
                                ' that looks like an integer as an integer. Pieces from index 9
                                ' onward are not used, and the FLG columns keep their default of
                                ' 0.
                                cmd.Parameters.AddWithValue("@p0", aaa(0).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p1", aaa(1).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p2", aaa(2).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p3", aaa(3).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p4", aaa(4).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p5", aaa(5).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p6", aaa(6).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p7", aaa(7).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p8", aaa(8).Replace("""", ""))
                                cmd.ExecuteNonQuery()
                            End If
                            bff = reader.ReadLine
                        Loop
                    End Using
                    ' Commit happens only after the last line has been inserted. Until then, the
                    ' deleted rows can still be restored by the Rollback below.
                    transaction.Commit()
                    PostCode = True
                Catch ex As Exception
                    ' Rollback restores the rows deleted at the start and discards any inserts.
                    ' PostCode keeps its implicit False, and the exception is discarded.
                    transaction.Rollback()
                End Try
                mcn.Close()


            Case DBTypes.Access

                Dim mcn As OleDbConnection
                mcn = New OleDbConnection
                mcn.ConnectionString = pbl_strConnectionString

                mcn.Open()
                ' Same sequence as the SQLite branch: open, begin a transaction, delete, insert
                ' line by line, then commit or roll back.
                Dim transaction = mcn.BeginTransaction
                Try
                    Dim sql As String
                    Dim cmd As OleDbCommand
                    sql = "DELETE FROM ZipCode;"
                    cmd = New OleDbCommand(sql, mcn)
                    ' OLE DB requires every command run on a connection with a pending local
                    ' transaction to have its Transaction property set, or the command throws.
                    ' Each command in this branch is assigned the transaction for that reason.
                    cmd.Transaction = transaction
                    cmd.ExecuteNonQuery()

                    ' Same read-ahead loop and the same stopping rule as the SQLite branch.
                    Using reader As StreamReader = New StreamReader(motoFile, System.Text.Encoding.GetEncoding(932))
                        Dim bff As String
                        Dim aaa() As String

                        bff = reader.ReadLine
                        Do While bff <> ""
                            aaa = Split(bff, ",")
                            If aaa.Length >= 8 Then
                                sql = "INSERT INTO ZipCode (全国地方公共団体コード,郵便番号5,郵便番号7,都道府県名カナ,市区町村名カナ,町域名カナ,都道府県名,市区町村名,町域名) VALUES ("
                                ' The OLE DB provider uses positional ? markers, so the names
                                ' given to AddWithValue below are ignored and values bind in the
                                ' order they are added. Reordering the Add calls would put values
                                ' into the wrong columns.
                                sql = sql & "?,?,?,?,?,?,?,?,?"
                                sql = sql & ");"
                                cmd = New OleDbCommand(sql, mcn)
                                cmd.Transaction = transaction
                                cmd.Parameters.AddWithValue("@p0", aaa(0).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p1", aaa(1).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p2", aaa(2).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p3", aaa(3).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p4", aaa(4).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p5", aaa(5).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p6", aaa(6).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p7", aaa(7).Replace("""", ""))
                                cmd.Parameters.AddWithValue("@p8", aaa(8).Replace("""", ""))
                                cmd.ExecuteNonQuery()
                            End If
                            bff = reader.ReadLine
                        Loop
                    End Using
                    transaction.Commit()
                    PostCode = True
                Catch ex As Exception
                    transaction.Rollback()
                End Try
                mcn.Close()

            ' SQL Server: the delete and the bulk load run on different connections and with no
            ' transaction. If the load fails after the DELETE has run, ZipCode is left without its
            ' old rows.
            Case Else
                ' サーバーへ接続
                Dim sqlConnection1 As New SqlConnection
                sqlConnection1.ConnectionString = pbl_strConnectionString
                sqlConnection1.Open()

                Try
                    Dim sql As String
                    Dim cmd As SqlCommand

                    ' Runs at once outside any transaction, so the old rows are gone as soon as
                    ' this call returns.
                    sql = "DELETE FROM ZipCode;"
                    cmd = New SqlCommand(sql, sqlConnection1)
                    cmd.ExecuteNonQuery()

                    '経過時間を調べる
                    Dim sw As Stopwatch = Stopwatch.StartNew()
                    ' SqlBulkCopy opens its own connection from pbl_strSQLServer and
                    ' pbl_strSQLFileName with Windows authentication, separate from
                    ' sqlConnection1, so the Windows user needs insert rights on ZipCode. No
                    ' ColumnMappings are set, so DataTable columns map to table columns by
                    ' position. The rows come from KEN_ALL.CSV in custumFolder.
                    Using copy As New SqlBulkCopy("Data Source=" & pbl_strSQLServer & ";Initial Catalog=" & pbl_strSQLFileName & ";Integrated Security=True")
                        With copy
                            .DestinationTableName = "ZipCode"

                            '※コピー先テーブルへのデータを用意する処理
                            .WriteToServer(GetZipCodeDataTable(custumFolder & "\KEN_ALL.CSV"))
                        End With
                    End Using

                    ' Reached only after WriteToServer has sent the rows. Any error on the way is
                    ' caught by the Catch below, and the result stays False.
                    PostCode = True
                Catch ex As Exception
                End Try
                '切断
                sqlConnection1.Close()
        End Select

    End Function
    ''' <summary>
    ''' Builds an empty DataTable shaped like the SQL Server ZipCode table: one Int32 column, eight
    ''' string columns and six Int16 columns, 15 in all, in the table's column order. SqlBulkCopy
    ''' maps these columns by position, so adding, removing or reordering a column in one place
    ''' needs the same change in the other.
    ''' </summary>
    Private Function CreateDataTable() As DataTable
        Dim dt As New DataTable
        With dt
            ' Type.GetType with the full CLR name returns the same types as GetType(Integer),
            ' GetType(String) and GetType(Short).
            .Columns.Add("全国地方公共団体コード", Type.GetType("System.Int32"))
            .Columns.Add("郵便番号5", Type.GetType("System.String"))
            .Columns.Add("郵便番号7", Type.GetType("System.String"))
            .Columns.Add("都道府県名カナ", Type.GetType("System.String"))
            .Columns.Add("市区町村名カナ", Type.GetType("System.String"))
            .Columns.Add("町域名カナ", Type.GetType("System.String"))
            .Columns.Add("都道府県名", Type.GetType("System.String"))
            .Columns.Add("市区町村名", Type.GetType("System.String"))
            .Columns.Add("町域名", Type.GetType("System.String"))
            ' Int16 matches the smallint FLG columns of the SQL Server table, so the values sent
            ' need no widening or narrowing.
            .Columns.Add("FLG1", Type.GetType("System.Int16"))
            .Columns.Add("FLG2", Type.GetType("System.Int16"))
            .Columns.Add("FLG3", Type.GetType("System.Int16"))
            .Columns.Add("FLG4", Type.GetType("System.Int16"))
            .Columns.Add("FLG5", Type.GetType("System.Int16"))
            .Columns.Add("FLG6", Type.GetType("System.Int16"))
        End With
        Return dt
    End Function

    ''' <summary>
    ''' Reads a CSV file into the DataTable from CreateDataTable, one row per line, with double
    ''' quotes stripped from every field. The whole file is held in memory before the table is
    ''' returned for SqlBulkCopy.
    ''' </summary>
    Private Function GetZipCodeDataTable(csvFilePath As String) As DataTable
        ' csvファイルをDataTableの形にして送り返す
        ' 事前にSchemaの初期化が必要

        Dim dt As DataTable = CreateDataTable()
        Dim row As DataRow

        Using reader As StreamReader = New StreamReader(csvFilePath, System.Text.Encoding.GetEncoding(932))
            Dim bff As String
            Dim aaa() As String

            bff = reader.ReadLine
            ' As in the SQLite and Access imports, the first line is read before the loop and
            ' added on the first pass. The load stops at end of file or at the first blank line.
            Do While bff <> ""
                ' NewRow gives a row with the table's 15 columns, each DBNull until set. Fields
                ' the line does not supply stay DBNull, which the SQL Server table allows for
                ' every column except 全国地方公共団体コード and 郵便番号7.
                row = dt.NewRow
                aaa = Split(bff, ",")
                ' Fields are assigned by position: piece i goes to column i. The DataRow converts
                ' the text to the column's type, so 全国地方公共団体コード and the FLG columns need numeric
                ' text. A line of 15 pieces fills every column, with piece 14 landing in FLG6. A
                ' line with more pieces throws when i reaches 15, and that exception ends the
                ' whole import in PostCode's Catch.
                For i As Integer = 0 To aaa.Length - 1
                    row(i) = aaa(i).Replace("""", "")
                Next
                ' The row joins the table only after all of its fields are set, so a line that
                ' throws partway through adds nothing.
                dt.Rows.Add(row)
                bff = reader.ReadLine
            Loop
        End Using

        ' The returned table holds every accepted line in file order, and WriteToServer sends the
        ' rows in that order.
        Return dt

    End Function


    ''' <summary>
    ''' Has the signature of a SqlBulkCopy.SqlRowsCopied handler and does nothing when called.
    ''' </summary>
    Private Sub OnSqlRowsCopied(sender As Object, e As SqlRowsCopiedEventArgs)
    End Sub


    ''' <summary>
    ''' Returns False on every call: its Try has no statements, and the implicit return value is
    ''' never assigned.
    ''' </summary>
    Public Function moto() As Boolean
        Try
        Catch ex As Exception
        End Try

    End Function


End Class
