' Builds connection strings and SQL text fragments for an ODBC data layer, and turns raw query
' values into display values. Two SQL dialects are served: server type zero, which uses
' bracket-quoted identifiers, and any other type, which the code's own comments mark as MySQL and
' which uses backticks. Most builders choose their form from MdlMain.Get_ServerTyp or
' MdlDefinitionen.SQL_Server_Connect. The two field-list functions open their own connection from
' RunConnectionStrg and read INFORMATION_SCHEMA, and DaoStrg relies on SQLExpr for quote escaping.
' AZ and ReadMyField catch their errors and return empty text, zero or a default instead.
Imports System.Data.Odbc
Module mdlDatabase
    ''' <summary>
    ''' Concatenates the arguments straight into an ODBC driver connection string, so a value
    ''' containing a semicolon would split into an extra key.
    ''' </summary>
    Function SharePoint_Connection(URL As String, Username As String, Passwort As String) As String
        SharePoint_Connection = "Driver={CData ODBC Driver For SharePoint 2015};" +
                 "SharePointEdition=SharePoint Online;" +
                "URL=" & URL & ";" +
                "User=" & Username & ";" +
                "Password=" & Passwort & ";"
    End Function
    ''' <summary>
    ''' Used for non-zero server types: every bracket, opening or closing, becomes a backtick
    ''' (character 96), so "[Name]" becomes "`Name`"; with server type zero the text is returned
    ''' unchanged.
    ''' </summary>
    Function ConvertSQLString(SQLStrg As String) As String
        ConvertSQLString = SQLStrg
        If MdlMain.Get_ServerTyp() > 0 Then
            ConvertSQLString = Replace(ConvertSQLString, "[", Chr(96))
            ConvertSQLString = Replace(ConvertSQLString, "]", Chr(96))
        End If
    End Function

    ''' <summary>
    ''' Returns a comma-separated select list for the table, or "*" when no columns were found or
    ''' any step failed. Example on server type zero with columns Id (int) and Created (datetime):
    ''' "[Id], Format([Created],'dd-MM-yyyy') as [Created]". Columns appear in the order the reader
    ''' returns them, since the query has no ORDER BY.
    ''' </summary>
    Function Get_Import_Fields(TabellenName As String) As String
        Dim sqlConn As OdbcConnection
        Dim mySQL As String
        Dim ServerTyp As Integer
        Dim Retval As String = ""
        Try

            sqlConn = New OdbcConnection(RunConnectionStrg)
            sqlConn.Open()

            ' Any failure inside the query is caught here, so execution still reaches the Close
            ' and Dispose calls below; a failure to open is caught by the outer Try instead.
            Try
                ServerTyp = MdlMain.Get_ServerTyp()
                If ServerTyp = 0 Then
                    mySQL = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                Else
                    ' LIKE '%' matches every column name. MySQL lists the columns of every
                    ' database, so the schema is limited to the connection's own, as SQL Server's
                    ' INFORMATION_SCHEMA is.
                    mySQL = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE column_name LIKE '%' " &
                            " AND TABLE_SCHEMA = DATABASE() AND TABLE_NAME = ?"
                End If

                Dim Name As String
                Dim AS_SIGN As String
                Dim objcommand As New OdbcCommand(mySQL, sqlConn)
                ' ODBC binds parameters by position to the "?" placeholder, so the name given here
                ' plays no part in the binding.
                objcommand.Parameters.AddWithValue("@TabellenName", TabellenName)
                Dim ord1 As OdbcDataReader = objcommand.ExecuteReader()

                If ord1.HasRows() Then
                    Do While ord1.Read()
                        ' In INFORMATION_SCHEMA.COLUMNS, index 3 is COLUMN_NAME and index 7 is
                        ' DATA_TYPE. The column name doubles as the alias so that a formatted date
                        ' keeps its original name.
                        Name = ord1(3).ToString
                        AS_SIGN = ord1(3).ToString
                        If ServerTyp = 0 Then
                            ' An empty Retval marks the first column, which gets no leading comma.
                            If Retval = "" Then
                                ' Only "datetime" columns are formatted as day-month-year text;
                                ' other date or time types are selected raw.
                                If ord1(7) = "datetime" Then
                                    Retval = Retval & "Format([" & Name & "],'dd-MM-yyyy') as [" & AS_SIGN & "]"
                                Else
                                    Retval = Retval & "[" & Name & "]"
                                End If
                            Else
                                If ord1(7) = "datetime" Then
                                    Retval = Retval & ", Format([" & Name & "],'dd-MM-yyyy') as [" & AS_SIGN & "]"
                                Else
                                    Retval = Retval & ", [" & Name & "]"
                                End If
                            End If
                        Else
                            If Retval = "" Then
                                ' On this dialect the formatted type is "date", whereas the SQL
                                ' Server branch formats "datetime".
                                If ord1(7) = "date" Then
                                    Retval = Retval & "DATE_FORMAT(" & "`" & Name & "`" & ",'%d-%m-%Y') as " & AS_SIGN
                                Else
                                    'MySQL
                                    Retval = Retval & "`" & Name & "`"
                                End If
                            Else
                                If ord1(7) = "date" Then
                                    Retval = Retval & ", DATE_FORMAT(`" & Name & "`,'%d-%m-%Y') as " & AS_SIGN
                                Else
                                    'MySQL
                                    Retval = Retval & ", `" & Name & "`"
                                End If
                            End If
                        End If
                    Loop
                End If
                ord1.Close()
                objcommand.Dispose()
            Catch ex As Exception
            End Try

            sqlConn.Close()
            sqlConn.Dispose()
        Catch ex As Exception
        End Try
        ' The "*" fallback keeps a caller's SELECT valid even when the column lookup yielded
        ' nothing.
        If Retval = "" Then
            Get_Import_Fields = "*"
        Else
            Get_Import_Fields = Retval
        End If

    End Function
    ''' <summary>
    ''' Builds its list exactly as Get_Import_Fields does, with the same queries, date formatting
    ''' and "*" fallback.
    ''' </summary>
    Function Get_All_Fields(TabellenName As String) As String
        Dim sqlConn As OdbcConnection
        Dim mySQL As String
        Dim ServerTyp As Integer
        Dim Retval As String = ""
        Try

            sqlConn = New OdbcConnection(RunConnectionStrg)
            sqlConn.Open()

            Try
                ServerTyp = MdlMain.Get_ServerTyp()
                If ServerTyp = 0 Then
                    mySQL = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                Else
                    mySQL = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE column_name LIKE '%' " &
                            " AND TABLE_SCHEMA = DATABASE() AND TABLE_NAME = ?"
                End If

                Dim Name As String
                Dim AS_SIGN As String
                Dim objcommand As New OdbcCommand(mySQL, sqlConn)
                objcommand.Parameters.AddWithValue("@TabellenName", TabellenName)
                Dim ord1 As OdbcDataReader = objcommand.ExecuteReader()

                If ord1.HasRows() Then
                    Do While ord1.Read()
                        Name = ord1(3).ToString
                        AS_SIGN = ord1(3).ToString
                        If ServerTyp = 0 Then
                            If Retval = "" Then
                                If ord1(7) = "datetime" Then
                                    Retval = Retval & "Format([" & Name & "],'dd-MM-yyyy') as [" & AS_SIGN & "]"
                                Else
                                    Retval = Retval & "[" & Name & "]"
                                End If
                            Else
                                If ord1(7) = "datetime" Then
                                    Retval = Retval & ", Format([" & Name & "],'dd-MM-yyyy') as [" & AS_SIGN & "]"
                                Else
                                    Retval = Retval & ", [" & Name & "]"
                                End If
                            End If
                        Else
                            If Retval = "" Then
                                If ord1(7) = "date" Then
                                    Retval = Retval & "DATE_FORMAT(" & "`" & Name & "`" & ",'%d-%m-%Y') as " & AS_SIGN
                                Else
                                    'MySQL
                                    Retval = Retval & "`" & Name & "`"
                                End If
                            Else

                                If ord1(7) = "date" Then
                                    Retval = Retval & ", DATE_FORMAT(`" & Name & "`,'%d-%m-%Y') as " & AS_SIGN
                                Else
                                    'MySQL
                                    Retval = Retval & ", `" & Name & "`"
                                End If
                            End If
                        End If
                    Loop
                End If
                ord1.Close()
                objcommand.Dispose()
            Catch ex As Exception
            End Try

            sqlConn.Close()
            sqlConn.Dispose()
        Catch ex As Exception
        End Try
        ' An empty list means either no matching columns or a swallowed error; both yield "*".
        If Retval = "" Then
            Get_All_Fields = "*"
        Else
            Get_All_Fields = Retval
        End If

    End Function

    ''' <summary>
    ''' Maps a field value to a display value according to the name of its .NET type. DBNull, and
    ''' any exception, give DefaultValue when it is non-empty and "" otherwise.
    ''' </summary>
    Function AZ(MyDataField As Object, Optional Stellen As String = "N", Optional DefaultValue As String = "")
        Try
            If Convert.IsDBNull(MyDataField) Then
                If DefaultValue <> "" Then AZ = DefaultValue : Exit Function
                AZ = ""
            Else
                ' The lowercased runtime type name picks the branch, so a DateTime value matches
                ' "datetime" and a Boolean matches "boolean".
                Select Case MyDataField.GetType.Name.ToLower
                    Case "int32", "int16" 'integers
                        Dim iRet As String = MyDataField.ToString
                        If IsNumeric(iRet) Then
                            ' Val strips formatting and returns a number, which is stored back as
                            ' text, so integers come out as plain digits.
                            iRet = Val(iRet)
                        Else
                            iRet = "0"
                        End If
                        Return iRet
                    Case "double", "float", "decimal" 'decimals
                        Dim iRet As String = MyDataField.ToString
                        If IsNumeric(iRet) Then
                            ' The default Stellen "N" is not numeric, so decimals are returned
                            ' unformatted unless a digit count is passed.
                            If IsNumeric(Stellen) Then
                                iRet = MdlMain.PriceFormat(iRet, CInt(Stellen))
                            End If
                        Else
                            iRet = "0"
                        End If
                        Return iRet
                    Case "date", "datetime"
                        Dim iRet As String = MyDataField.ToString
                        If IsDate(iRet) Then
                            ' Keeps only the date part, dropping the time, before it is stored
                            ' back as text.
                            iRet = CDate(iRet).Date
                        Else
                            iRet = ""
                        End If

                        Return iRet
                    Case "time"
                        Dim iRet As String = MyDataField.ToString
                        Return iRet
                    Case "boolean"
                        ' Returns the Boolean object itself rather than text.
                        Return MyDataField
                    Case Else
                        Return MyDataField.ToString
                End Select
            End If
        Catch ex As Exception
            If DefaultValue <> "" Then AZ = DefaultValue : Exit Function
            AZ = ""
        End Try
    End Function
    ''' <summary>
    ''' Builds a WHERE condition on a boolean field. With SQL_Server_Connect the value is quoted
    ''' ('True'), otherwise it is a bare True or False literal. Use_IN_statt_Like switches "=" to
    ''' "IN (...)".
    ''' </summary>
    Function CreateBooleanSelect(Feld As String, Value As Boolean, Optional Use_IN_statt_Like As Boolean = False) As String
        Dim s1 As String()
        Dim sWert As String
        If Value = True Then
            sWert = "True"
        Else
            sWert = "False"
        End If

        If InStr(1, Feld, ".") = 0 Then
            If Use_IN_statt_Like = True Then
                If MdlDefinitionen.SQL_Server_Connect = True Then
                    CreateBooleanSelect = "[" & Feld & "] IN ('" & sWert & "')"
                Else
                    CreateBooleanSelect = "[" & Feld & "] IN (" & sWert & ")"
                End If
            Else
                If MdlDefinitionen.SQL_Server_Connect = True Then
                    CreateBooleanSelect = "[" & Feld & "] = '" & sWert & "'"
                Else
                    CreateBooleanSelect = "[" & Feld & "] = " & sWert & ""
                End If
            End If
        Else
            ' For a qualified name such as "t.Flag" the prefix is kept unbracketed and only the
            ' second part is bracketed, giving "t.[Flag]"; any parts after the second are ignored.
            s1 = Split(Feld, ".")
            If Use_IN_statt_Like = True Then
                If MdlDefinitionen.SQL_Server_Connect = True Then
                    CreateBooleanSelect = s1(0) & ".[" & s1(1) & "] IN ('" & sWert & "')"
                Else
                    CreateBooleanSelect = s1(0) & ".[" & s1(1) & "] IN (" & sWert & ")"
                End If
            Else
                If MdlDefinitionen.SQL_Server_Connect = True Then
                    CreateBooleanSelect = s1(0) & ".[" & s1(1) & "] = '" & sWert & "'"
                Else
                    CreateBooleanSelect = s1(0) & ".[" & s1(1) & "] = " & sWert & ""
                End If
            End If
        End If

        ' Undoes double brackets when the caller already bracketed the name: "t.[Flag]" first
        ' becomes "t.[[Flag]] = True" and then "t.[Flag] = True".
        CreateBooleanSelect = Replace(CreateBooleanSelect, "[[", "[")
        CreateBooleanSelect = Replace(CreateBooleanSelect, "]]", "]")


    End Function
    ''' <summary>
    ''' Returns a SQL date literal, or the word Null for text that is not a date. With SQL Server
    ''' the text is passed to CONVERT with style 104, which reads it as dd.mm.yyyy; otherwise it is
    ''' rebuilt as a #month/day/year# literal from the parsed date.
    ''' </summary>
    Public Function DaoDat(Datum As String) As String
        If IsDate(Datum) = True Then
            If MdlDefinitionen.SQL_Server_Connect = True Then
                DaoDat = "CONVERT(datetime,'" & Datum & "', 104)"
            Else
                DaoDat = "#" & Month(CDate(Datum)) & "/" & DateAndTime.Day(CDate(Datum)) & "/" & Year(CDate(Datum)) & "#"
            End If
        Else
            DaoDat = "Null"
        End If
    End Function
    ''' <summary>
    ''' Escapes single quotes through SQLExpr, then turns "*" wildcards into the LIKE wildcard "%",
    ''' or deletes them when Remove is True.
    ''' </summary>
    Public Function DaoStrg(Wert As String, Optional Remove As Boolean = False) As String
        If Remove = True Then
            DaoStrg = Replace(SQLExpr(Wert), "*", "")
        Else
            DaoStrg = Replace(SQLExpr(Wert), "*", "%")
        End If
    End Function
    ''' <summary>
    ''' Reads a named column from an open reader and chooses the conversion from the column's
    ''' declared .NET type. A missing field name makes GetOrdinal throw, and the catch then returns
    ''' "".
    ''' </summary>
    Function ReadMyField(DZ As OdbcDataReader, FieldName As String, Optional Stellen As String = "N")
        Try
            Select Case DZ.GetFieldType(DZ.GetOrdinal(FieldName & "")).ToString
                Case "System.Decimal", "System.Double" 'decimals
                    If DZ.IsDBNull(DZ.GetOrdinal(FieldName & "")) Then
                        ' A NULL decimal still goes through PriceFormat when a digit count is
                        ' given, so it displays like any other price.
                        If IsNumeric(Stellen) Then
                            ReadMyField = MdlMain.PriceFormat(0, CInt(Stellen))
                        Else
                            ReadMyField = 0
                        End If
                    Else
                        If IsNumeric(Stellen) Then
                            ReadMyField = MdlMain.PriceFormat(DZ.GetValue(DZ.GetOrdinal(FieldName & "")), CInt(Stellen))
                        Else
                            ReadMyField = DZ.GetValue(DZ.GetOrdinal(FieldName & ""))
                        End If
                    End If
                Case "System.String"
                    If DZ.IsDBNull(DZ.GetOrdinal(FieldName & "")) Then
                        ReadMyField = ""
                    Else
                        ReadMyField = DZ.GetValue(DZ.GetOrdinal(FieldName & ""))
                    End If
                Case "System.Int32", "System.Int16" 'integers
                    If DZ.IsDBNull(DZ.GetOrdinal(FieldName & "")) Then
                        ReadMyField = 0
                    Else
                        ReadMyField = DZ.GetValue(DZ.GetOrdinal(FieldName & ""))
                    End If
                Case "System.DateTime"
                    If DZ.IsDBNull(DZ.GetOrdinal(FieldName & "")) Then
                        ReadMyField = ""
                    Else
                        ' The value is converted to text and parsed back to a date, and only its
                        ' date part is kept.
                        ReadMyField = CDate(CStr(DZ.GetValue(DZ.GetOrdinal(FieldName & "")))).Date
                    End If
                Case "System.Boolean"
                    ReadMyField = DZ.GetValue(DZ.GetOrdinal(FieldName & ""))
                Case Else
                    If DZ.IsDBNull(DZ.GetOrdinal(FieldName & "")) Then
                        ReadMyField = ""
                    Else
                        ReadMyField = DZ.GetValue(DZ.GetOrdinal(FieldName & ""))
                    End If
            End Select
        Catch ex As Exception
            ReadMyField = ""
        End Try
    End Function
    ''' <summary>
    ''' Builds a SQL Server-style connection string. An empty server gives "". A port is appended
    ''' after a comma, as in "host,1433". myDirekt selects user and password logon, otherwise
    ''' integrated Windows security. An empty database leaves the Database key out.
    ''' </summary>
    Function SqlCommandConnectionStrg(myServer As String, myDatabase As String, myPort As String, myUsername As String, myPasswort As String, myDirekt As Boolean) As String

        '"Server=127.0.0.1,3306;Database=articles;Uid=root;Pwd=Secret;"
        '"Data Source=SQL-Server;Initial Catalog=DatabaseName;Integrated Security=SSPI;

        If myServer = "" Then
            SqlCommandConnectionStrg = ""
        Else
            If myPort <> "" Then myServer = myServer & "," & myPort

            If myDatabase <> "" Then
                If myDirekt Then
                    SqlCommandConnectionStrg = "Server=" & myServer & ";Database=" & myDatabase & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
                Else
                    SqlCommandConnectionStrg = "Server=" & myServer & ";Database=" & myDatabase & ";Integrated Security=SSPI;"
                End If
            Else
                    If myDirekt Then
                    SqlCommandConnectionStrg = "Server=" & myServer & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
                Else
                    SqlCommandConnectionStrg = "Server=" & myServer & ";Integrated Security=SSPI;"
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a '...' literal. Each pass inserts a
    ''' quote directly after the one found, then resumes the search two characters later so that the
    ''' inserted quote is not matched again.
    ''' </summary>
    Public Function SQLExpr(sExpr As String) As String
        Dim iPos As Integer = -1
        Do
            ' On the first pass iPos + 2 equals 1, so the search starts at the beginning of the
            ' text; Loop Until stops once InStr returns 0.
            iPos = InStr(iPos + 2, sExpr, "'")
            If iPos > 0 Then
                sExpr = MdlMain.Left(sExpr, iPos) & "'" & Mid(sExpr, iPos + 1)
            End If
        Loop Until iPos = 0
        SQLExpr = sExpr

    End Function
    ''' <summary>
    ''' Returns True only if the connection opens; an empty string or any exception while opening
    ''' gives False.
    ''' </summary>
    Public Function TestOdbcConnection(ConnectionStrg As String) As Boolean
        If ConnectionStrg = "" Then
            TestOdbcConnection = False
        Else
            Try
                Dim OdbcVerbindung As New OdbcConnection(ConnectionStrg)
                OdbcVerbindung.Open()
                OdbcVerbindung.Close()
                TestOdbcConnection = True
            Catch ex As Exception
                TestOdbcConnection = False
            End Try
        End If
    End Function
    ''' <summary>
    ''' One "?" per field of a list such as "[a],[b],[c]", comma separated.
    ''' </summary>
    Public Function CreateInsertSQLStrg(FieldList As String) As String
        ' An empty FieldList still splits into one element and yields a single "?". A comma inside
        ' a field name would add an extra placeholder.
        Return String.Join(",", Enumerable.Repeat("?", Split(FieldList, ",").Length))
    End Function
End Module
