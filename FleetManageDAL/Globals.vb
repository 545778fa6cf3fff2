Imports Fleet_Manage.Objects
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Holds process-wide settings in shared fields and offers shared helpers that query and update the
''' fleet SQL Server database. The helpers also encode passwords and connection strings, look up
''' sequence numbers, run validity checks and write change traces. SetConString must run before any
''' database helper, because GetNewConnection builds every connection from ConString; most methods
''' open their own connection, run one command and close it in a Finally block. GetDataSet and
''' SetDataSet run raw SQL text for callers and for helpers such as Update_Vehicle_EndKm and
''' Fix_OLDUserPASSWDS. EncryptText and DecryptText form a matched pair that the connection-string
''' and password routines build on. Check_Trace_State loads Do_Trace from the database, and Trace
''' reads it to decide whether to write audit rows.
''' </summary>
Public Class Globals

    ''' <summary>
    ''' Written into every audit row by Trace, and used by MaxUpdateVersion to select only this
    ''' application's update scripts.
    ''' </summary>
    Public Shared App_ID As Integer = 71
    Public Shared App_name As String = "Διαχείριση Στόλου Οχημάτων"
    Public Shared FPA As Decimal
    ''' <summary>
    ''' OLE DB connection string read by MaxUpdateVersion; it must be set before that call.
    ''' </summary>
    Public Shared Update_ConString As String
    Public Shared Database_Ver As Integer
    Public Shared Update_MaxVer As Integer
    ''' <summary>
    ''' Connection string behind every GetNewConnection call; set it through SetConString before
    ''' using any database helper here.
    ''' </summary>
    Public Shared ConString As String
    Public Shared UserName As String
    ''' <summary>
    ''' Stored as the acting user on each audit row that Trace writes.
    ''' </summary>
    Public Shared User_ID As Integer
    Public Shared Mode_Demo As Boolean
    Public Shared Oik_ConString As String
    Public Shared Oik_Connected As Boolean
    Public Shared Pro_Timol_Activated As Boolean
    ''' <summary>
    ''' Starts False, so Trace writes nothing until Check_Trace_State reads a nonzero Do_T value.
    ''' </summary>
    Public Shared Do_Trace As Boolean = False
    Public Shared Assembly_Ver As String

    ''' <summary>
    ''' Returns the end kilometres of the vehicle's action with the highest Action_ID, which is the
    ''' latest row inserted rather than the latest by date; Update_Vehicle_EndKm orders by end date
    ''' instead.
    ''' </summary>
    Public Shared Function Get_Vehicles_LastAction_Km(ByVal pV_ID As String) As String

        Dim mySQLCommand As SqlCommand
        Dim X As String = ""

        Dim Myconnection As SqlConnection = GetNewConnection()

        mySQLCommand = New SqlCommand("select top 1 Action_End_Km from F_Action where Vehicle_ID = @Vehicle_ID order by Action_ID desc", Myconnection)
        mySQLCommand.Parameters.AddWithValue("@Vehicle_ID", pV_ID)

        Try
            ' ExecuteScalar gives Nothing when the vehicle has no action, so X is Nothing then. A
            ' NULL Action_End_Km cannot convert to String, and like any query error it is caught
            ' and turned into "".
            X = mySQLCommand.ExecuteScalar
        Catch ex As Exception
            X = ""
        End Try

        mySQLCommand.Dispose()
        Myconnection.Close()
        Myconnection.Dispose()

        Return X

    End Function

    ''' <summary>
    ''' Inserts or updates one default value for an app and name, looked up with pAppID and
    ''' pDefValueName. Returns the new row's ID from AddSqlDefaultValue on insert, or -1 when an
    ''' existing row was updated.
    ''' </summary>
    Public Shared Function SetDefaultValue(ByVal pAppID As Integer, ByVal pDefValueName As String, ByVal pDefValue As String) As Integer

        Dim NewId As Integer = -1
        Dim DV As DefaultValue
        Dim DVCol As DefaultValueCollection

        DVCol = Load_Data.LoadAllDefaultValueFromDb("", pAppID, pDefValueName, "", -1)

        If DVCol.Count = 0 Then
            DV = New DefaultValue
            DV.AppID = pAppID
            DV.DefValueName = pDefValueName
            DV.DefValue = pDefValue
            NewId = Provide_Data.AddSqlDefaultValue(DV)
        Else
            ' When several rows match, only the first one returned is updated.
            DV = DVCol.Item(0)
            DV.DefValue = pDefValue
            Provide_Data.UpdateSqlDefaultValue(DV)
        End If

        Return NewId

    End Function

    ''' <summary>
    ''' Copies the end kilometres of the vehicle's most recently finished action into
    ''' Vehicle.Vehicle_End_Km. That action is the one with the latest Action_Date_End among those
    ''' with both end date and kilometres filled in. With no such action the vehicle row is left
    ''' unchanged; query errors reach the caller.
    ''' </summary>
    Public Shared Sub Update_Vehicle_EndKm(ByVal pV_ID As String)

        Dim X As String = ""
        Dim DS As DataSet = New DataSet

        X = "SELECT top 1 Action_End_Km, Action_Date_End " & _
            "FROM F_Action " & _
            "WHERE Vehicle_ID = " & pV_ID & " And Action_Date_End Is Not null And Action_End_Km Is Not null " & _
            "ORDER BY Action_Date_End desc"

        Try
            DS = GetDataSet(X)
            If DS.Tables.Count > 0 Then
                If DS.Tables(0).Rows.Count > 0 Then
                    ' GetDataSet is used here only to execute the UPDATE; the returned DataSet is
                    ' ignored.
                    GetDataSet("update Vehicle set Vehicle_End_Km = '" & DS.Tables(0).Rows(0).Item("Action_End_Km") & "' where Vehicle_ID = " & pV_ID)
                End If
            End If
        Catch ex As Exception
            DS = Nothing
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites stored user passwords into the EncryptText format. With pUserPass empty every user
    ''' row is processed; otherwise only rows whose stored UserPass equals it are processed.
    ''' </summary>
    Public Shared Sub Fix_OLDUserPASSWDS(Optional ByVal pUserPass As String = "")

        Dim fi As Object
        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim myReader As SqlDataReader
        Dim user As AppUser
        Dim NewString As String
        Dim UsrStr As String

        If pUserPass = "" Then
            mySQLCommand = New SqlCommand("SELECT * from TorlaFen_User", Myconnection)
        Else
            mySQLCommand = New SqlCommand("SELECT * from TorlaFen_User where UserPass = @UserPass", Myconnection)
            mySQLCommand.Parameters.AddWithValue("@UserPass", pUserPass)
        End If

        ' The reader stays open while each UPDATE runs, which works because GetDataSet opens its
        ' own connection.
        myReader = mySQLCommand.ExecuteReader()

        ' Παίρνω τον Επόμενο Χρήστη
        While myReader.Read() = True

            NewString = ""
            user = New AppUser

            user.UserID = Convert.ToInt32(myReader("UserID"))
            user.UserPass = "" & myReader("UserPass")

            If user.UserPass <> "" Then
                Dim arr() As String
                ' Values in the older format are hex character codes each followed by "#". A
                ' well-formed one therefore ends in "#", and Split leaves an empty last element.
                arr = Split(user.UserPass, "#")
                ' Αν υπάρχει και σωστό
                If InStr(user.UserPass, "#", CompareMethod.Text) <> 0 AndAlso arr(arr.Length - 1) = "" Then
                    For J As Integer = 0 To arr.Length - 1
                        If arr(J) <> "" Then
                            ' Unlike DecryptText, no 5 is subtracted here, because the older
                            ' format stored plain character codes: "41#42#" decodes to "AB".
                            NewString = NewString & Chr(Val("&H" & arr(J)))
                        End If
                    Next
                    ' Comparing the first Char with Nothing tests for character code 0, so a value
                    ' whose first decoded character has code 0 is kept as stored. An input of only
                    ' "#" leaves NewString empty, and this index throws.
                    fi = NewString(0)
                    If fi = Nothing Then
                        ' Δεν είναι κρυπτογραφημένο
                        UsrStr = user.UserPass
                    Else
                        'Μόνο αυτό το πεδίο είναι κρυπτογραφημένο
                        UsrStr = NewString
                    End If
                Else
                    ' Ολόκληρο το πεδίο είναι ανακριβές και μάλλον δεν υπάρχει # στο πεδίο
                    UsrStr = user.UserPass
                End If

                ' Every non-empty password is re-encoded, including values already in EncryptText
                ' form, so a second run changes the stored values again. Example: "AB" becomes
                ' "46#47#".
                UsrStr = EncryptText(UsrStr)

                GetDataSet("update Torlafen_User set UserPass = '" & UsrStr & "' where UserID=" & user.UserID)

            End If

        End While

        myReader.Close()
        mySQLCommand.Dispose()

        Myconnection.Close()
        Myconnection.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the next report tag as text: the current maximum Tag_Name plus one, padded with a
    ''' leading zero when it has one digit. Example: a maximum of "09" gives "10", "07" gives "08",
    ''' and an empty table or NULL maximum gives "01".
    ''' </summary>
    Public Shared Function MaxReport_TagName() As String

        Dim Myconnection As SqlConnection
        Dim mySQLCommand As SqlCommand
        Dim X As String

        Myconnection = GetNewConnection()
        Dim myReader As SqlDataReader

        Try

            mySQLCommand = New SqlCommand("select max(Tag_Name) as M_T from Torlafen_Reports", Myconnection)

            myReader = mySQLCommand.ExecuteReader()

            If myReader.Read Then
                If DBNull.Value IsNot myReader("M_T") Then
                    ' Late binding turns the stored value into a number before adding 1, so a
                    ' Tag_Name that is not numeric throws here.
                    X = myReader("M_T") + 1
                    ' Only a single digit is padded; results of three or more digits pass through
                    ' unchanged.
                    X = IIf(X.Length = 1, 0 & X, X)
                Else
                    X = "01"
                End If
            Else
                X = "01"
            End If

        Catch ex As Exception
            Throw ex
        Finally
            Myconnection.Dispose()
        End Try

        Return X

    End Function

    ''' <summary>
    ''' Returns the highest S_ID among this application's update scripts from the OLE DB database at
    ''' Update_ConString, or 0 when none match. Only scripts with S_App_ID = App_ID, S_Data = -1 and
    ''' a statement are counted.
    ''' </summary>
    Public Shared Function MaxUpdateVersion(ByVal STRPath As String) As Integer

        Dim ConnectionUpd As OleDbConnection = New OleDb.OleDbConnection
        Dim CmdUpd As OleDbCommand
        Dim MaxVersion As Integer
        Dim oleDBDatareader As OleDbDataReader = Nothing

        ConnectionUpd.ConnectionString = Update_ConString

        Try
            ConnectionUpd.Open()

            CmdUpd = New OleDbCommand("SELECT max(S_ID) as MaxID from Scripts where (S_Statement is not Null or S_Statement <> '') and S_Data = -1 and S_App_ID = " & App_ID, ConnectionUpd)

            oleDBDatareader = CmdUpd.ExecuteReader
            CmdUpd.Dispose()

            If oleDBDatareader.Read Then
                ' MAX over no rows yields a single NULL row, which IIf maps to 0.
                MaxVersion = IIf(oleDBDatareader.Item("MaxID") Is DBNull.Value, 0, oleDBDatareader.Item("MaxID"))
            End If

            Return MaxVersion

        Catch ex As Exception
            Throw ex
        Finally

            If oleDBDatareader IsNot Nothing Then
                oleDBDatareader.Close()
            End If

            ' The Finally block closes the reader and the connection on both success and failure,
            ' after the Return value has been captured.
            ConnectionUpd.Close()
            ConnectionUpd.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Returns a new DataSet filled with every Torlafen_Signatures row flagged S_Def = 1; the rows
    ''' are in Tables(0).
    ''' </summary>
    Public Shared Function Get_Def_Signature() As DataSet

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlDataAdapter = Nothing
        Dim dsSignatures As DataSet = New DataSet

        Try

            mySQLCommand = New SqlDataAdapter("select * from Torlafen_Signatures where S_Def = 1", Myconnection)
            mySQLCommand.Fill(dsSignatures)

        Catch ex As Exception
            Throw ex

        Finally

            mySQLCommand.Dispose()
            Myconnection.Close()
            Myconnection.Dispose()

        End Try

        Return dsSignatures

    End Function

    ''' <summary>
    ''' Encodes the values of the Server, Database, User ID and Password parts of a connection
    ''' string with EncryptText and leaves other parts untouched. Example: "Server=ab;Database=x"
    ''' becomes "Server=66#67#;Database=7D#". Decrypt_Constring reverses it.
    ''' </summary>
    Public Shared Function Encrypt_Constring(ByVal s As String) As String

        Dim arr() As String
        Dim X As String = ""

        ' Split returns at least one element, so an empty input gives one empty part and the
        ' result is "". A trailing ";" produces an empty last part that is kept, so the output
        ' also ends with ";".
        arr = Split(s, ";")

        If arr.Length > 0 Then

            For i As Integer = 0 To arr.Length - 1
                If InStr(arr(i), "Server") > 0 Then
                    ' The value is everything after the first "=" in the part, and the key is
                    ' rewritten with this fixed spelling. The checks run one after another on the
                    ' rewritten part; an encoded value holds only hex digits and "#", so it cannot
                    ' match a later key.
                    arr(i) = "Server=" & Fleet_Manage.DAL.Globals.EncryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "Database") > 0 Then
                    arr(i) = "Database=" & Fleet_Manage.DAL.Globals.EncryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "User ID") > 0 Then
                    arr(i) = "User ID=" & Fleet_Manage.DAL.Globals.EncryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "Password") > 0 Then
                    arr(i) = "Password=" & Fleet_Manage.DAL.Globals.EncryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
            Next

            ' Rejoins the parts with ";" in their original order.
            X = X & arr(0)
            For i As Integer = 1 To arr.Length - 1
                X = X & ";" & arr(i)
            Next

        End If

        Return X

    End Function

    ''' <summary>
    ''' Reverses Encrypt_Constring for the same four keys. DecryptText returns values not in its
    ''' encoded form unchanged, so a plain connection string comes back with the same values.
    ''' </summary>
    Public Shared Function Decrypt_Constring(ByVal s As String) As String

        Dim arr() As String
        Dim X As String = ""

        arr = Split(s, ";")

        If arr.Length > 0 Then

            For i As Integer = 0 To arr.Length - 1
                If InStr(arr(i), "Server") > 0 Then
                    arr(i) = "Server=" & Fleet_Manage.DAL.Globals.DecryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "Database") > 0 Then
                    arr(i) = "Database=" & Fleet_Manage.DAL.Globals.DecryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "User ID") > 0 Then
                    arr(i) = "User ID=" & Fleet_Manage.DAL.Globals.DecryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
                If InStr(arr(i), "Password") > 0 Then
                    arr(i) = "Password=" & Fleet_Manage.DAL.Globals.DecryptText(Mid(arr(i), InStr(arr(i), "=") + 1))
                End If
            Next

            X = X & arr(0)
            For i As Integer = 1 To arr.Length - 1
                X = X & ";" & arr(i)
            Next

        End If

        Return X

    End Function

    ''' <summary>
    ''' Encodes each character as the hexadecimal of its character code plus 5, followed by "#".
    ''' Example: "A" (65) becomes 70, hex "46", so "AB" gives "46#47#"; an empty string gives "".
    ''' </summary>
    Public Shared Function EncryptText( _
        ByVal str As String) As String
        Dim i As Integer
        Dim C As String = ""
        For i = 1 To Len(str)
            C = C & Hex(Asc(Mid(str, i, 1)) + 5) & "#"
        Next i
        Return C
    End Function

    ''' <summary>
    ''' Reverses EncryptText: each "#"-separated hex value minus 5 becomes one character, so
    ''' "46#47#" gives "AB". Input with no "#" or not ending in "#" is returned unchanged, as is any
    ''' input whose first decoded character has code 0.
    ''' </summary>
    Public Shared Function DecryptText( _
        ByVal str As String) As String
        Dim i As Integer
        Dim C As String = ""
        Dim fi

        fi = Nothing
        Dim arr() As String
        arr = Split(str, "#")
        ' A trailing "#" leaves an empty last element after Split; requiring it marks the text as
        ' encoded.
        If InStr(str, "#", CompareMethod.Text) <> 0 AndAlso arr(arr.Length - 1) = "" Then
            For i = 0 To arr.Length - 1
                If arr(i) <> "" Then
                    C = C & Chr(Val("&H" & arr(i)) - 5)
                End If

            Next
            ' When the input holds only "#" characters, C stays empty and this index throws.
            fi = C(0)
            If fi = Nothing Then
                Return str
            Else
                Return C
            End If
        Else
            Return str
        End If

    End Function

    ''' <summary>
    ''' Returns True when at least one Fuel_Purchase row already uses the given F_AA number.
    ''' </summary>
    Public Shared Function Check_F_AA_Exist(ByVal pF_AA As Integer) As Boolean

        Dim bExists As Boolean
        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select F_Purchase_ID from Fuel_Purchase where F_AA=" & pF_AA
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            bExists = True
        Else
            bExists = False
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return bExists

    End Function

    ''' <summary>
    ''' Same check as Check_F_AA_Exist, for R_AA numbers in Repair.
    ''' </summary>
    Public Shared Function Check_R_AA_Exist(ByVal pR_AA As Integer) As Boolean

        Dim bExists As Boolean
        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select Repair_ID from Repair where R_AA=" & pR_AA
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            bExists = True
        Else
            bExists = False
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return bExists

    End Function

    ''' <summary>
    ''' Same check, for Action_Order_No values in F_Action.
    ''' </summary>
    Public Shared Function Check_Action_OrderNo_Exist(ByVal pAction_No As Integer) As Boolean

        Dim bExists As Boolean
        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select Action_ID from F_Action where Action_Order_No=" & pAction_No
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            bExists = True
        Else
            bExists = False
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return bExists

    End Function

    ''' <summary>
    ''' Returns the next fuel purchase number as MAX(F_AA) + 1, or 1 when the table is empty. The
    ''' number is only read, not reserved, so it stays free only until another row with it is saved.
    ''' </summary>
    Public Shared Function Get_F_AA() As Integer

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim Next_F_AA As Integer

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select max(F_AA) as F_AA from Fuel_Purchase"
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            ' MAX over an empty table returns one row holding NULL, so this branch, not the Else,
            ' handles the empty case.
            If myReader("F_AA") Is DBNull.Value Then
                Next_F_AA = 1
            Else
                Next_F_AA = myReader("F_AA")
                Next_F_AA = Next_F_AA + 1
            End If
        Else
            Next_F_AA = 1
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return Next_F_AA

    End Function

    ''' <summary>
    ''' Next repair number, MAX(R_AA) + 1 or 1 when empty, worked out as in Get_F_AA.
    ''' </summary>
    Public Shared Function Get_R_AA() As Integer

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim Next_R_AA As Integer

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select max(R_AA) as R_AA from Repair"
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            If myReader("R_AA") Is DBNull.Value Then
                Next_R_AA = 1
            Else
                Next_R_AA = myReader("R_AA")
                Next_R_AA = Next_R_AA + 1
            End If
        Else
            Next_R_AA = 1
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return Next_R_AA

    End Function

    ''' <summary>
    ''' Next action order number from F_Action, MAX(Action_Order_No) + 1 or 1 when empty, worked out
    ''' as in Get_F_AA.
    ''' </summary>
    Public Shared Function Get_AA_Kinisis() As Integer

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim Next_AA_KIN As Integer

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select max(Action_Order_No) as AA_Kin from F_Action"
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read Then
            If myReader("AA_Kin") Is DBNull.Value Then
                Next_AA_KIN = 1
            Else
                Next_AA_KIN = myReader("AA_Kin")
                Next_AA_KIN = Next_AA_KIN + 1
            End If
        Else
            Next_AA_KIN = 1
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return Next_AA_KIN

    End Function

    ''' <summary>
    ''' Stores path in Icon_Dimou on every Torlafen_Ota_Params row, since the UPDATE has no WHERE; a
    ''' Nothing path is stored as "".
    ''' </summary>
    Public Shared Sub Icon_Dimou(ByVal path As String)

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Update Torlafen_Ota_Params set Icon_Dimou = @Icon_Dimou"
        mySQLCommand.Parameters.AddWithValue("@Icon_Dimou", If(path, ""))
        Dim myReader As SqlDataReader = Nothing
        Try
        ' ExecuteReader runs the UPDATE; the reader returns no rows and is only closed.
        myReader = mySQLCommand.ExecuteReader()

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Sets Do_T on every Torlafen_Ota_Params row to the given number. Do_Trace in this process is
    ''' not changed; Check_Trace_State must run to reload it.
    ''' </summary>
    Public Shared Sub Enable_Trace(ByVal enable As Integer)

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Update Torlafen_Ota_Params set Do_T = " & enable
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Loads Do_Trace from the first Torlafen_Ota_Params row: any nonzero Do_T turns tracing on,
    ''' and zero or a missing row turns it off.
    ''' </summary>
    Public Shared Sub Check_Trace_State()

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand()
        mySQLCommand.Connection = Myconnection

        mySQLCommand.CommandText = "Select Do_T from Torlafen_Ota_Params"
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()
        Dim Enable As Integer

        If myReader.Read Then
            ' A NULL Do_T cannot convert to Integer, so the exception leaves Do_Trace unchanged
            ' and reaches the caller.
            Enable = myReader("Do_T")
            If Enable = 0 Then
                Do_Trace = False
            Else
                Do_Trace = True
            End If
        Else
            Do_Trace = False
        End If

        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mySQLCommand.Dispose()

            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Searches a text file for a line whose first part equals sn and whose second part is at least
    ''' ver. Returns 9318 when the file is missing, 9918 when no line matches sn, 9945 when sn
    ''' matched only with lower versions, and 2222 as soon as a line matches both.
    ''' </summary>
    Public Shared Function Check_Sn(ByVal sn As String, ByVal ver As String, ByVal spath As String) As Integer

        Dim fline As String
        Dim arr() As String
        Dim i As Integer
        Dim s As String = ""
        Dim s2 As String = ""
        Dim stype As Integer
        Dim process_state As Integer
        Dim fs As StreamReader

        If Dir(spath) <> "" Then

            process_state = 1
            fs = New StreamReader(spath)

            Do
                fline = fs.ReadLine()
                s = ""
                s2 = ""
                stype = 0
                ' Each line is "#"-separated numbers, each decoded as the character whose code is
                ' one higher. Numbers go into s until the first 31; that one and every later
                ' number go into s2.
                arr = Split(fline, "#")
                For i = 0 To UBound(arr)
                    ' An empty field ends the line, which also covers a trailing "#". At end of
                    ' file ReadLine returns Nothing and Split yields one empty field, so the last
                    ' pass leaves s empty.
                    If Len(arr(i)) = 0 Then Exit For
                    If (CDbl(arr(i)) <> 31) And (stype = 0) Then
                        s = s & Chr(CDbl(arr(i)) + 1)
                    Else
                        s2 = s2 & Chr(CDbl(arr(i)) + 1)
                        stype = 1
                    End If
                Next i

                If s = sn Then
                    ' Trim(s2) and ver are compared as text, character by character, not as
                    ' numbers, so "10" sorts before "9".
                    If Trim(s2) >= ver Then
                        process_state = 3 ' version ok
                        Exit Do
                    Else
                        ' A later line with the same sn and a high enough version can still raise
                        ' the state to 3.
                        process_state = 2 ' version fail
                    End If
                End If

            Loop Until fline Is Nothing
            fs.Close()

            If process_state = 1 Then
                Return 9918
            ElseIf process_state = 2 Then
                Return 9945
            Else
                Return 2222
            End If

        Else
            Return 9318
        End If

    End Function

    ''' <summary>
    ''' Returns how many rows the named table has, counting at most 20 because of TOP 20, so the
    ''' result is between 0 and 20.
    ''' </summary>
    Public Shared Function Demo_Count(ByVal Table As String) As Single

        Dim Myconnection As SqlConnection
        Dim mySQLCommand As SqlDataAdapter
        Dim dsDemo_Count As DataSet
        Dim X As Single

        Myconnection = GetNewConnection()
        mySQLCommand = New SqlDataAdapter("Select top 20 * from " & Table, Myconnection)
        dsDemo_Count = New DataSet

        mySQLCommand.Fill(dsDemo_Count)

        If mySQLCommand IsNot Nothing Then
            If dsDemo_Count.Tables IsNot Nothing Then
                X = dsDemo_Count.Tables(0).Rows.Count
            End If
        End If

        mySQLCommand.Dispose()
        dsDemo_Count.Dispose()
        Myconnection.Close()
        Myconnection.Dispose()

        Return X

    End Function

    ''' <summary>
    ''' Returns True when the table has a row whose AFM column equals AFM. Only Gaz_Station and
    ''' Garage get that filter; for any other table name the query has no WHERE, so the result is
    ''' True whenever the table has any row.
    ''' </summary>
    Public Shared Function AFM_Exists(ByVal Table As String, ByVal AFM As String) As Boolean

        Dim Myconnection As SqlConnection
        Dim mySQLCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim pWhere_c As String = ""

        Myconnection = GetNewConnection()

        If Table = "Gaz_Station" Then
            pWhere_c = " WHERE GazSt_AFM=@AFM"
        ElseIf Table = "Garage" Then
            pWhere_c = " WHERE Gar_AFM=@AFM"
        Else
        End If

        mySQLCommand = New SqlCommand("SELECT * FROM " & Table & pWhere_c, Myconnection)
        mySQLCommand.Parameters.AddWithValue("@AFM", If(AFM, ""))

        Try
        myReader = mySQLCommand.ExecuteReader()

        If myReader.Read = True Then
            ' Returning inside Try still runs the Finally block, so the reader and connection are
            ' closed.
            Return True
        Else
            Return False
        End If
        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns the driver linked to the vehicle through Vehicle.Driver_ID. When the vehicle has no
    ''' linked driver or does not exist, the result is a new Driver with its fields set to Nothing,
    ''' not Nothing itself.
    ''' </summary>
    Public Shared Function Default_Vehicle_Driver(ByVal V_ID As Integer) As Driver

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim oDriver As Driver

        mySQLCommand = New SqlCommand("select d.Driver_ID, d.Dr_LName, d.Dr_FName from Vehicle as v inner join Driver as D on v.Driver_ID=D.Driver_ID where v.Vehicle_ID = " & V_ID, Myconnection)
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()
        oDriver = New Driver

        If myReader.Read Then
            oDriver.Driver_ID = myReader("Driver_ID")
            oDriver.Dr_FName = myReader("Dr_FName")
            oDriver.Dr_LName = myReader("Dr_LName")
        Else
            oDriver.Driver_ID = Nothing
            oDriver.Dr_FName = Nothing
            oDriver.Dr_LName = Nothing
        End If

        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return oDriver

    End Function

    ''' <summary>
    ''' Returns the vehicle's fuel type through Vehicle.fuel_type_id. As in Default_Vehicle_Driver,
    ''' a missing match gives a new Fuel_Type with its fields set to Nothing.
    ''' </summary>
    Public Shared Function Default_Vehicle_Fuel(ByVal V_ID As Integer) As Fuel_Type

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim oFuel_Type As Fuel_Type

        mySQLCommand = New SqlCommand("select v.fuel_type_id,f.fuel_type_descr from vehicle as v inner join fuel_type as f on v.fuel_type_id=f.fuel_type_id where vehicle_id=" & V_ID, Myconnection)
        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()
        oFuel_Type = New Fuel_Type

        If myReader.Read Then
            oFuel_Type.Fuel_Type_ID = myReader("fuel_type_id")
            oFuel_Type.Fuel_Type_Descr = myReader("fuel_type_descr")
        Else
            oFuel_Type.Fuel_Type_ID = Nothing
            oFuel_Type.Fuel_Type_Descr = Nothing
        End If

        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return oFuel_Type

    End Function

    ''' <summary>
    ''' Returns True only when the first row found also equals P_No under Visual Basic string
    ''' comparison. That comparison can be stricter than the database collation, for example about
    ''' letter case or trailing spaces.
    ''' </summary>
    Public Shared Function Vehicle_Exists(ByVal P_No As String) As Boolean

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand("SELECT * FROM VEHICLE WHERE VEHICLE_PLATENO=@P_No", Myconnection)
        mySQLCommand.Parameters.AddWithValue("@P_No", If(P_No, ""))

        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()
        If myReader.Read = True Then
            If myReader("Vehicle_PlateNo") = P_No Then
                Return True
            End If
        End If
        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns False when the driver's Dr_Lic_ExpDate is on or after each given date, and True
    ''' otherwise, including when no driver has Dr_ID. Empty dates are left out of the test.
    ''' </summary>
    Public Shared Function Licence_Expired(ByVal Dr_ID As String, ByVal Action_Date_Start As String, ByVal Action_Date_End As String) As Boolean
        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim d1 As String = Action_Date_Start
        Dim d2 As String = Action_Date_End
        If d1 <> "" Then
            ' Convert.ToDateTime parses with the current culture, and the date is then written as
            ' yyyy-MM-dd text for the query; a value that does not parse throws here.
            d1 = "('" & System.Convert.ToDateTime(Action_Date_Start).ToString("yyyy-MM-dd") & "' <= Dr_Lic_ExpDate)"
        End If
        If d2 <> "" Then
            d2 = IIf(d1 <> "", " And ", "") & "('" & System.Convert.ToDateTime(Action_Date_End).ToString("yyyy-MM-dd") & "' <= Dr_Lic_ExpDate) And "
        End If
        ' The clause always ends in "Driver_ID=@Driver_ID". With both dates it reads "(start <=
        ' Dr_Lic_ExpDate) And (end <= Dr_Lic_ExpDate) And Driver_ID=@Driver_ID"; with one date
        ' only that date's test comes first, and with none only the driver filter remains.
        mySQLCommand = New SqlCommand("SELECT * FROM DRIVER WHERE " & d1 & IIf(d2 = "" AndAlso d1 <> "", " And ", "") & d2 & " Driver_ID=@Driver_ID", Myconnection)
        mySQLCommand.Parameters.AddWithValue("@Driver_ID", Dr_ID)
        Try
        myReader = mySQLCommand.ExecuteReader()
        If myReader.Read = True Then
            Return False
        Else
            Return True
        End If
        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the first driver row found for L_No has exactly that Dr_LicenceNo under
    ''' Visual Basic comparison. With no row the function ends without a Return and yields False.
    ''' </summary>
    Public Shared Function LicenceNo_Exists(ByVal L_No As String) As Boolean

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand

        mySQLCommand = New SqlCommand("SELECT * FROM DRIVER WHERE Dr_LicenceNo=@L_No", Myconnection)
        mySQLCommand.Parameters.AddWithValue("@L_No", If(L_No, ""))

        Dim myReader As SqlDataReader = Nothing
        Try
        myReader = mySQLCommand.ExecuteReader()
        If myReader.Read = True Then
            If myReader("Dr_LicenceNo") = L_No Then
                Return True
            Else
                Return False
            End If
        End If
        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns False when one Insurance row for the vehicle covers every given date between
    ''' Ins_FromDate and Ins_ToDate, and True when none does. Each date must fall inside the same
    ''' row's range, and the WHERE clause is built as in Licence_Expired.
    ''' </summary>
    Public Shared Function Insurance_HasExpired(ByVal Ins_Veh_ID As String, ByVal Action_Date_Start As String, ByVal Action_Date_End As String) As Boolean

        Dim Myconnection As SqlConnection = GetNewConnection()
        Dim mySQLCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim d1 As String = Action_Date_Start
        Dim d2 As String = Action_Date_End

        If d1 <> "" Then
            d1 = "('" & System.Convert.ToDateTime(Action_Date_Start).ToString("yyyy-MM-dd") & "' between Ins_FromDate and Ins_ToDate)"
        End If
        If d2 <> "" Then
            d2 = IIf(d1 <> "", " And ", "") & "('" & System.Convert.ToDateTime(Action_Date_End).ToString("yyyy-MM-dd") & "' between Ins_FromDate and Ins_ToDate) And "
        End If
        mySQLCommand = New SqlCommand("SELECT * FROM Insurance WHERE " & d1 & IIf(d2 = "" AndAlso d1 <> "", " And ", "") & d2 & " Vehicle_ID=@Vehicle_ID", Myconnection)
        mySQLCommand.Parameters.AddWithValue("@Vehicle_ID", Ins_Veh_ID)
        Try
        myReader = mySQLCommand.ExecuteReader()
        If myReader.Read = True Then
            Return False
        Else
            Return True
        End If
        Finally
            mySQLCommand.Dispose()
            If myReader IsNot Nothing Then myReader.Close()
            Myconnection.Close()
            Myconnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Writes audit rows through Provide_Data.AddSqlTrace when Do_Trace is on. Tipos must be
    ''' "Delete", "Insert" or "UpDate", and o and OLD_o are late-bound and must expose value, item,
    ''' table_name and length, with position 0 holding the record ID. No value is ever assigned, so
    ''' callers receive False.
    ''' </summary>
    Public Shared Function Trace(ByVal Tipos As String, ByVal OLD_o As Object, ByVal o As Object) As Boolean

        Dim i As Integer
        Dim insTrace As Fleet_Manage.Objects.Trace
        Dim updTrace As Fleet_Manage.Objects.Trace
        Dim delTrace As Fleet_Manage.Objects.Trace

        If Do_Trace = False Then
        Else

            Try

                If Tipos = "Delete" Then

                    delTrace = New Fleet_Manage.Objects.Trace
                    delTrace.Trace_App_ID = App_ID
                    delTrace.Trace_UserID = User_ID
                    ' A delete produces one row with the record ID and table name and empty column
                    ' and value fields.
                    delTrace.Trace_RecID = o.value(0)
                    delTrace.Trace_Procedure = "ΔΙΑΓΡΑΦΗ ΣΕ ΠΙΝΑΚΑ: " & o.table_name
                    delTrace.Trace_Column_Name = ""
                    delTrace.Trace_Old_Value = ""
                    delTrace.Trace_New_Value = ""

                    Provide_Data.AddSqlTrace(delTrace)

                Else

                    ' Positions 1 to length - 1 are the columns, so the index is shifted by one to
                    ' skip the record ID at position 0. Example: length 4 logs columns 1, 2 and 3.
                    For i = 0 To o.length - 2

                        Select Case Tipos

                            Case "Insert"

                                insTrace = New Fleet_Manage.Objects.Trace
                                insTrace.Trace_App_ID = App_ID
                                insTrace.Trace_UserID = User_ID
                                insTrace.Trace_RecID = o.value(0)
                                insTrace.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ: " & o.table_name
                                insTrace.Trace_Column_Name = o.item(i + 1)
                                insTrace.Trace_Old_Value = ""
                                insTrace.Trace_New_Value = o.value(i + 1)

                                Provide_Data.AddSqlTrace(insTrace)

                            Case "UpDate"

                                ' On update only columns whose value differs between OLD_o and o
                                ' are logged.
                                If OLD_o.value(i + 1) <> o.value(i + 1) Then

                                    updTrace = New Fleet_Manage.Objects.Trace
                                    updTrace.Trace_App_ID = App_ID
                                    updTrace.Trace_UserID = User_ID
                                    updTrace.Trace_RecID = o.value(0)
                                    updTrace.Trace_Procedure = "ΕΝΗΜΕΡΩΣΗ ΠΙΝΑΚΑ: " & o.table_name
                                    updTrace.Trace_Column_Name = o.item(i + 1)
                                    updTrace.Trace_Old_Value = OLD_o.value(i + 1)
                                    updTrace.Trace_New_Value = o.value(i + 1)

                                    Provide_Data.AddSqlTrace(updTrace)

                                End If

                        End Select

                    Next

                End If

            Catch ex As Exception

                ' Failures are only written to the console, so tracing never stops the caller's
                ' save.
                Console.WriteLine(ex.Message)

            End Try

        End If

    End Function

    ''' <summary>
    ''' Checks a 9-digit AFM: the first eight digits are weighted 256, 128, down to 2, the sum is
    ''' taken modulo 11 with 10 counted as 0, and the result must equal the ninth digit. Example:
    ''' "123456783" sums to 1004 and 1004 mod 11 is 3, so it passes, while "123456789" fails. A
    ''' Nothing argument throws on Length.
    ''' </summary>
    Public Shared Function AFM_IsValid(ByVal VatId As String) As Boolean
        If VatId.Length <> 9 Then
            Return False
        End If
        Dim sum As Integer = 0
        Dim pos As Byte = 0
        For Each ch As Char In VatId
            ' Any character outside 0 to 9, including signs and spaces, fails the check before the
            ' arithmetic.
            If ch < "0"c OrElse ch > "9"c Then Return False
        Next
        While pos < 8
            sum += (2 ^ (8 - pos)) * CInt(VatId.Substring(pos, 1))
            pos += 1
        End While
        Dim control As Single = sum Mod 11
        Dim n As Integer
        If control = 10 Then
            n = 0
        Else
            n = CInt(control)
        End If
        If n <> CInt(VatId.Substring(8, 1)) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets the connection string that every later GetNewConnection call uses; connections already
    ''' open keep their own.
    ''' </summary>
    Public Shared Sub SetConString(ByVal s As String)
        ConString = s
    End Sub

    ''' <summary>
    ''' Returns a new connection, opened if possible. Open errors are written to the console and the
    ''' closed connection is still returned, so the failure appears at the caller's first command.
    ''' </summary>
    Public Shared Function GetNewConnection() As SqlConnection

        Dim cn As SqlConnection = New SqlConnection(ConString)
        Try
            cn.Open()
        Catch myerror As SqlException
            Console.WriteLine(myerror.Message)
        Catch myerror As Exception
            Console.WriteLine(myerror.Message)
        End Try
        Return cn

    End Function

    Public Shared Function LastIdentity(ByVal cn As SqlConnection) As Long

        Dim LI As Long = -1
        Dim rdr As SqlDataReader = Nothing

        rdr = New SqlCommand("SELECT @@IDENTITY as NewID", cn).ExecuteReader
        If rdr.Read Then LI = Convert.ToInt32(rdr("NewID"))
        rdr.Close()

        Return LI

    End Function

    ''' <summary>
    ''' Runs SQL text split at each "-GO-" marker into separate batches, executed in order on one
    ''' connection, and returns their results in one DataSet. Each Fill maps its first result to the
    ''' same default table name, so rows from several batches land in one table. Example: "select 1
    ''' as A-GO-select 2 as A" gives one table with two rows.
    ''' </summary>
    Public Shared Function GetDataSet(ByVal sql As String) As DataSet

        Dim cn As SqlConnection = GetNewConnection()
        Dim da As SqlDataAdapter
        Dim ds As DataSet = New DataSet
        Dim i As Integer

        da = Nothing

        Try

            Dim stmtSpliter() As String
            stmtSpliter = Split(sql, "-GO-")

            ' A batch that fails stops the loop, and earlier batches have already run and are not
            ' rolled back.
            For i = 0 To stmtSpliter.Length - 1
                da = New SqlDataAdapter(stmtSpliter(i), cn)
                da.Fill(ds)
            Next
            da.Dispose()

        Catch ex As Exception

            Throw ex

        Finally

            cn.Close()
            cn.Dispose()

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Runs one SQL statement without returning rows and allows up to 1800 seconds (30 minutes).
    ''' Unlike GetDataSet, the text is not split at "-GO-".
    ''' </summary>
    Public Shared Sub SetDataSet(ByVal sql As String)

        Dim cn As SqlConnection = GetNewConnection()
        Dim cmd As SqlCommand

        cmd = New SqlCommand()

        Try
            cmd.CommandText = sql
            cmd.CommandTimeout = 1800
            cmd.Connection = cn
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

    End Sub

End Class
