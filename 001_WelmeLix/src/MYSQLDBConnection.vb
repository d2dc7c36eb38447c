Option Compare Text

Imports MySql.Data.MySqlClient

''' <summary>
''' Reads and updates licence rows in the MySQL table ProAlbumRegistration, matched by registration
''' code and serial number. Each public method opens its own connection through ConnectToDatabase,
''' which first rebuilds the connection string from the four write-only properties, and closes it
''' through DisConnectToDatabase before returning. All four properties must be set before any public
''' call. CheckUser stores RegistrationSerialNumber and related values, and UpdateVersion later
''' reads RegistrationSerialNumber. The connection and command live in shared fields that each call
''' overwrites, so calls on one instance must not overlap.
''' </summary>
Public Class MYSQLDBConnection
    Private sDatabase As String
    Private sServer As String
    Private sUserID As String
    Private sPassword As String
    Private sConnectionString As String

    Private cnn As MySqlConnection
    Private cmd As MySqlCommand

    Public WriteOnly Property Database() As Object
        Set(ByVal value As Object)
            sDatabase = value
        End Set
    End Property

    Public WriteOnly Property Server() As Object
        Set(ByVal value As Object)
            sServer = value
        End Set
    End Property

    Public WriteOnly Property UserID() As Object
        Set(ByVal value As Object)
            sUserID = value
        End Set
    End Property

    Public WriteOnly Property Password() As Object
        Set(ByVal value As Object)
            sPassword = value
        End Set
    End Property

    Private Sub BuildConnectionString()
        ' An unset property leaves its field Nothing, and the ToString call then throws a
        ' NullReferenceException. Only the password is trimmed.
        sConnectionString = "SERVER=" + sServer.ToString + ";"
        sConnectionString = sConnectionString + "User ID=" + sUserID.ToString + ";"
        sConnectionString = sConnectionString + "Password=" + Trim(sPassword.ToString) + ";"
        sConnectionString = sConnectionString + "Database=" + sDatabase.ToString + ";"
        ' With pooling off, closing the connection ends the server session instead of returning it
        ' to a pool.
        sConnectionString = sConnectionString & "Pooling=false"
    End Sub

    ''' <summary>
    ''' Passing False hides the message box, which UpdateVersion does so that a failed version
    ''' update shows nothing. Any exception, not only a network failure, produces the same message
    ''' and a False result.
    ''' </summary>
    Private Function ConnectToDatabase(Optional ByVal errorMsg As Boolean = True) As Boolean
        Dim result As Boolean

        Call BuildConnectionString()
        Try
            cnn = New MySqlConnection(sConnectionString)
            cnn.Open()
            result = True
        Catch Err As Exception
            If errorMsg Then
                Dim errorMessage As String = TRE("The communication to the server has failed!")
                errorMessage += vbCrLf & TRE("Please verify that internet connection is OK,")
                errorMessage += vbCrLf & TRE("and that your Firewall is not blocking the software.")

                MsgBox(errorMessage, MsgBoxStyle.Critical, "Photo Room designer: " & TRE("Communication Error..."))
            End If
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns 0 when the connection fails, no row matches, or the stored UserID differs; -2 when
    ''' the trial has ended; 1 when the row has no UserID yet; 2 when the row belongs to this user
    ''' and the registration values have been loaded.
    ''' </summary>
    Public Function CheckUser(reg As String, serial As String, userID As String) As Integer
        Dim myReader As MySqlDataReader
        Dim myQuery As String

        If Not ConnectToDatabase() Then
            Return 0
        End If

        myQuery = "SELECT *, DATE_FORMAT(Now(), '%d/%m/%Y') As ServerTime" &
            " FROM ProAlbumRegistration" &
            " WHERE RegisteredCode = @reg" &
            " AND SerialNumber = @serial"
        cmd = New MySqlCommand(myQuery, cnn)
        cmd.Parameters.AddWithValue("@reg", reg)
        cmd.Parameters.AddWithValue("@serial", serial)
        myReader = cmd.ExecuteReader
        cmd.Dispose()

        If Not myReader.HasRows Then
            myReader.Close()

            DisConnectToDatabase()

            MsgBox(TRE("The Registration failed. Your Serial Number or Registration Code is incorrect."), MsgBoxStyle.Exclamation, "Photo Room designer")
            Return 0
        Else
            ' Only the first matching row is examined.
            Call myReader.Read()

            ' An empty stored UserID skips the identity check, so an unbound row falls through to
            ' the trial check and then returns 1. Under Option Compare Text the <> comparison
            ' ignores case.
            If CStr(myReader("UserID")).Length > 0 Then
                If CStr(myReader("UserID")) <> userID Then
                    myReader.Close()

                    DisConnectToDatabase()

                    MsgBox(TRE("The Registration failed. Your Identifying Number is incorrect.") & "(" & GetS() & ")", MsgBoxStyle.Exclamation, "Photo Room designer")
                    Return 0
                End If
            End If

            If myReader("TrialTime") IsNot DBNull.Value AndAlso CStr(myReader("TrialTime")).Length > 0 Then
                ' ServerTime is the server's current date as day/month/year text. It is parsed,
                ' reformatted and converted again, which drops any time of day. The trial counts
                ' as ended only when TrialTime is strictly earlier than that date, so a trial
                ' ending today still passes. Both parses use the current culture, so the day/month
                ' order depends on the machine.
                If DateTime.Parse(CStr(myReader("TrialTime"))) < CDate(DateTime.Parse(CStr(myReader("ServerTime"))).ToString("dd/MM/yyyy")) Then
                    myReader.Close()

                    DisConnectToDatabase()

                    MsgBox(TRE("The Registration failed. The time of using this program is finished."), MsgBoxStyle.Exclamation, "Photo Room designer")

                    Return -2
                End If
            End If

            ' This returns before any registration values are assigned.
            If CStr(myReader("UserID")).Length = 0 Then
                myReader.Close()
                DisConnectToDatabase()

                Return 1
            End If

            RegistrationSerialNumber = CStr(myReader("SerialNumber"))
            RegistrationName = CStr(myReader("Name"))
            RegistrationCompany = CStr(myReader("Company"))
            SoftwareRegionID = CStr(myReader("RegionID"))

            ' An empty RegistrationTime means the row has no trial limit.
            RegistrationTime = ""
            If myReader("TrialTime") IsNot DBNull.Value AndAlso CStr(myReader("TrialTime")).Length > 0 Then
                RegistrationTime = CStr(myReader("TrialTime"))
            End If

            myReader.Close()

            DisConnectToDatabase()

            Return 2
        End If
    End Function

    ''' <summary>
    ''' trial and regionID are outputs filled from the matching row before the update. Returns
    ''' False, with no message, when the connection fails or no row matches. The update binds the
    ''' row to userID and resets ActivateCount and RegisteredCount to zero.
    ''' </summary>
    Public Function Registration(reg As String, serial As String, name As String, company As String, email As String, phone As String, ByRef trial As String, userID As String, programVersion As String, ByRef regionID As String) As Boolean
        Dim myReader As MySqlDataReader
        Dim myQuery As String

        If Not ConnectToDatabase() Then
            Return False
        End If

        myQuery = "SELECT * FROM ProAlbumRegistration" &
            " WHERE RegisteredCode = @reg" &
            " AND SerialNumber = @serial"
        cmd = New MySqlCommand(myQuery, cnn)
        cmd.Parameters.AddWithValue("@reg", reg)
        cmd.Parameters.AddWithValue("@serial", serial)
        myReader = cmd.ExecuteReader
        cmd.Dispose()

        If Not myReader.HasRows Then
            myReader.Close()

            DisConnectToDatabase()

            Return False
        Else
            Call myReader.Read()

            trial = ""
            If myReader("TrialTime") IsNot DBNull.Value AndAlso CStr(myReader("TrialTime")).Length > 0 Then
                trial = CStr(myReader("TrialTime"))
            End If
            regionID = CStr(myReader("RegionID"))

            myQuery = "UPDATE ProAlbumRegistration" &
                " Set Name =  @name" &
                ", Company = @company" &
                ", Email = @email" &
                ", Phone = @phone" &
                ", ActivateCount = 0" &
                ", RegisteredCount = 0" &
                ", UpdateDate = DATE_FORMAT(Now(), '%d/%m/%Y')" &
                ", ProgramVersion = @version" &
                ", UserID = @userID" &
                " WHERE RegisteredCode = @reg" &
                " AND SerialNumber = @serial"

            ' The reader is closed before the next command runs because a MySQL connection allows
            ' only one open reader at a time.
            myReader.Close()

            cmd = New MySqlCommand(myQuery, cnn)
            ' Single quotes are removed from the stored text even though the values are sent as
            ' parameters.
            cmd.Parameters.AddWithValue("@name", name.Replace("'", ""))
            cmd.Parameters.AddWithValue("@company", company.Replace("'", ""))
            cmd.Parameters.AddWithValue("@email", email.Replace("'", ""))
            cmd.Parameters.AddWithValue("@phone", phone.Replace("'", ""))
            cmd.Parameters.AddWithValue("@version", programVersion.Trim.Replace("'", ""))
            cmd.Parameters.AddWithValue("@userID", userID)
            cmd.Parameters.AddWithValue("@reg", reg)
            cmd.Parameters.AddWithValue("@serial", serial)
            ' The result of ExecuteScalar is ignored, so the method returns True even when no row
            ' was updated.
            cmd.ExecuteScalar()
            cmd.Dispose()

            DisConnectToDatabase()

            Return True
        End If
    End Function

    ''' <summary>
    ''' Relies on RegistrationSerialNumber having been set by an earlier CheckUser that returned 2.
    ''' Val turns it into a number, so empty or non-numeric text becomes 0.
    ''' </summary>
    Public Function UpdateVersion(ver As String) As Boolean
        Dim myQuery As String

        If Not ConnectToDatabase(False) Then
            Return False
        End If

        myQuery = "UPDATE ProAlbumRegistration" &
            " Set UpdateDate = DATE_FORMAT(Now(), '%d/%m/%Y')" &
            " , ProgramVersion =  @version" &
            " WHERE SerialNumber = " & Val(RegistrationSerialNumber)

        cmd = New MySqlCommand(myQuery, cnn)
        cmd.Parameters.AddWithValue("@version", ver)
        cmd.ExecuteScalar()
        cmd.Dispose()

        DisConnectToDatabase()

        Return True
    End Function

    ''' <summary>
    ''' Each step swallows its exceptions so that cleanup never throws, including when cnn is
    ''' Nothing because the connection was never created.
    ''' </summary>
    Private Sub DisConnectToDatabase()
        Try
            cnn.Close()
        Catch ex As Exception
        End Try

        Try
            cnn.Dispose()
        Catch ex As Exception
        End Try

    End Sub

End Class
