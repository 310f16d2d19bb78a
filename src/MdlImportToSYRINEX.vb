''' <summary>
''' Copies rows from an ODBC import source into the SYRINEX database as orders with positions, then
''' marks the source rows as handled. Import_To_AFSDB drives the run. It selects the distinct values
''' of a configured link field from the source table, filtered by up to two configured Boolean
''' fields. For each value, Insert_Auftrag reads the matching source rows and creates one order
''' header plus one position per row. When an order gets a key above zero, Update_Quelle writes a
''' configured Boolean into the source rows for that link value. Table and field names come from INI
''' settings, and Import_To_AFSDB sets both connection strings before the other functions use them.
''' </summary>
Module MdlImportToSYRINEX
    ''' <summary>
    ''' Each filter pair is a field name and a setting: "Ja" tests the field for 'True', and any
    ''' other non-empty setting tests it for 'False'. With Fld1/Ja and Fld2/Nein the result is
    ''' Select Distinct [link] from [table] WHERE (([Fld1] = 'True') AND ([Fld2] = 'False')). When
    ''' neither pair is complete, or the table or link field is empty, no SELECT is built and an
    ''' empty string goes to ConvertSQLString.
    ''' </summary>
    Public Function Generate_Select_Import_String(QuellTabelle As String, QuellField As String) As String
        Dim rString As String = "", FSel1 As String, FSel2 As String, FSelStr1 As String = "", FUpdate1 As String, FUpdate2 As String

        If QuellTabelle <> "" And QuellField <> "" Then

            ' Filterverbindung1 bauen
            FSel1 = Get_InI("ImportFields", "ComboBoxFilter1", "", "")
            FUpdate1 = Get_InI("ImportFields", "ComboBoxFilterUpdate1", "", "")
            If FSel1 <> "" And FUpdate1 <> "" Then
                If FUpdate1 = "Ja" Then
                    FSelStr1 = "([" & FSel1 & "] = 'True')"
                Else
                    FSelStr1 = "([" & FSel1 & "] = 'False')"
                End If
            End If

            If FSelStr1 <> "" Then
                rString = FSelStr1
                ' FSelStr1 is cleared so the second pair can reuse it; without this, an incomplete
                ' second pair would append the first filter a second time.
                FSelStr1 = ""
            End If

            ' Filterverbindung2 bauen
            FSel2 = Get_InI("ImportFields", "ComboBoxFilter2", "", "")
            FUpdate2 = Get_InI("ImportFields", "ComboBoxFilterUpdate2", "", "")
            If FSel2 <> "" And FUpdate2 <> "" Then
                If FUpdate2 = "Ja" Then
                    FSelStr1 = "([" & FSel2 & "] = 'True')"
                Else
                    FSelStr1 = "([" & FSel2 & "] = 'False')"
                End If
            End If
            If FSelStr1 <> "" Then
                ' Only a second complete pair adds AND, so a lone second filter stands without a
                ' leading operator.
                If rString <> "" Then
                    rString = rString & " AND " & FSelStr1
                Else
                    rString = FSelStr1
                End If
            End If
        End If

        ' The SELECT is built only when at least one filter exists, so an unfiltered import never
        ' gets a query.
        If rString <> "" Then
            rString = "Select Distinct [" & QuellField & "] from [" & QuellTabelle & "] WHERE (" & rString & ")"
        End If


        Return ConvertSQLString(rString)
    End Function

    ''' <summary>
    ''' Returns the new item key, or 0 when a value is not numeric. A failing insert throws to the
    ''' caller, which reports it.
    ''' </summary>
    Private Function Insert_Positionen_Auftrag(AuftragsID As String, AdressID As String, Pos As String, ArtikelID As String, ArtikelArt As String, Bezeichnung As String, Menge As String, Preis As String) As Long
        Dim Pk As Long = 0, SqlString As String, SqlStrg As String, sp As String

        ' Pos and Bezeichnung are not checked, so the position number and text go through as
        ' given.
        If IsNumeric(AuftragsID) And IsNumeric(AdressID) And IsNumeric(ArtikelID) And IsNumeric(ArtikelArt) And IsNumeric(Menge) And IsNumeric(Preis) Then
            sp = "[Auftrag],[Adresse],[Artikel],[Art],[Pos],[PBezeichnung],[Anzahl],[Preis]"

            Try
                Using SYRINEXConnection As New Odbc.OdbcConnection(RunConnectionStrg)
                SYRINEXConnection.Open()

                ' OdbcCommand binds parameters by position, so the values below must be added in
                ' the same order as the columns in sp; the names given to AddWithValue only label
                ' them.
                SqlString = ConvertSQLString("INSERT INTO [Positionen] (" & sp & ") VALUES (" & CreateInsertSQLStrg(sp) & ")")
                SqlStrg = "Select @@Identity"
                Using SYRINEXCommand As New Odbc.OdbcCommand(SqlString, SYRINEXConnection)
                    SYRINEXCommand.Parameters.AddWithValue("Auftrag", AuftragsID)
                    SYRINEXCommand.Parameters.AddWithValue("Adresse", AdressID)
                    SYRINEXCommand.Parameters.AddWithValue("Artikel", ArtikelID)
                    SYRINEXCommand.Parameters.AddWithValue("Art", ArtikelArt)
                    SYRINEXCommand.Parameters.AddWithValue("Pos", Pos)
                    SYRINEXCommand.Parameters.AddWithValue("PBezeichnung", Bezeichnung)
                    ' The decimal comma is swapped for a dot after the IsNumeric check, so "12,5"
                    ' is written as "12.5".
                    SYRINEXCommand.Parameters.AddWithValue("Anzahl", Replace(Menge, ",", "."))
                    SYRINEXCommand.Parameters.AddWithValue("Preis", Replace(Preis, ",", "."))
                    SYRINEXCommand.ExecuteNonQuery()
                    ' @@Identity is queried on the same connection right after the insert, so it
                    ' yields the key of this row; it must run before the connection is disposed.
                    SYRINEXCommand.CommandText = SqlStrg
                    Pk = SYRINEXCommand.ExecuteScalar()
                End Using
                End Using
            Catch ex As Exception
                ' The exception is passed on unchanged so Insert_Auftrag shows the message and
                ' skips advancing Pos.
                Throw
            End Try
        End If

        Return Pk
    End Function
    Private Function Insert_Header_Auftrag(Art As String, AdressID As String) As Long
        Dim Pk As Long = 0, SqlString As String, SqlStrg As String, sp As String

        If IsNumeric(Art) And IsNumeric(AdressID) Then
            sp = "[Mandant],[Art],[Adresse1]"

            Try
                Using SYRINEXConnection As New Odbc.OdbcConnection(RunConnectionStrg)
                SYRINEXConnection.Open()

                SqlString = ConvertSQLString("INSERT INTO [Auftrag] (" & sp & ") VALUES (" & CreateInsertSQLStrg(sp) & ")")
                SqlStrg = "Select @@Identity"
                Using SYRINEXCommand As New Odbc.OdbcCommand(SqlString, SYRINEXConnection)
                    ' The Mandant value is fixed at 1, and the order of the three values follows
                    ' sp.
                    SYRINEXCommand.Parameters.AddWithValue("Mandant", 1)
                    SYRINEXCommand.Parameters.AddWithValue("Art", Art)
                    SYRINEXCommand.Parameters.AddWithValue("Adresse1", AdressID)
                    SYRINEXCommand.ExecuteNonQuery()
                    SYRINEXCommand.CommandText = SqlStrg
                    Pk = SYRINEXCommand.ExecuteScalar()
                End Using
                End Using
            Catch ex As Exception

            End Try
        End If

        ' Any failure in opening, inserting or reading the key is caught above and leaves 0, the
        ' same result as input that is not numeric, so Insert_Auftrag cannot tell these cases
        ' apart.
        Return Pk
    End Function
    Private Function Insert_Auftrag(QuellTabelle As String, QuellID As String, QuellField As String) As Long
        ' Pos numbers the positions of one order, starting at 1 for the first row.
        Dim Pk As Long = 0, Pos As Integer = 1, AuftragArtFeld As String, ArtikelArtFeld As String, AdressFeld As String, ArtikelFeld As String, BezeichnungFeld As String, MengeFeld As String, PreisFeld As String

        AdressFeld = Get_InI("ImportFields", "ComboBoxAuftrag1", "", "")
        ' The INI keys do not follow the parameter order: ComboBoxAuftrag1 names the address field
        ' and ComboBoxAuftrag2 the order kind field.
        AuftragArtFeld = Get_InI("ImportFields", "ComboBoxAuftrag2", "", "")

        ArtikelFeld = Get_InI("ImportFields", "ComboBoxArtikel1", "", "")
        ArtikelArtFeld = Get_InI("ImportFields", "ComboBoxArtikel2", "", "")
        BezeichnungFeld = Get_InI("ImportFields", "ComboBoxArtikel3", "", "")
        MengeFeld = Get_InI("ImportFields", "ComboBoxArtikel4", "", "")
        PreisFeld = Get_InI("ImportFields", "ComboBoxArtikel5", "", "")

        ' QuellID is pasted unquoted into the IN list, so it must be numeric; link value 4711
        ' gives WHERE ([field] IN (4711)).
        If IsNumeric(QuellID) And QuellField <> "" AndAlso QuellTabelle <> "" Then
            Try
                Dim SqlString As String = "Select * from [" & QuellTabelle & "] WHERE ([" & QuellField & "] IN (" & QuellID & "))", ImportConnection As Odbc.OdbcConnection
                ImportConnection = New Odbc.OdbcConnection(RunImportConnectionStrg)
                ImportConnection.Open()

                Try
                    Dim ImportCommand As New Odbc.OdbcCommand(SqlString, ImportConnection), ImportReader As Odbc.OdbcDataReader
                    ImportReader = ImportCommand.ExecuteReader

                    If ImportReader.HasRows Then
                        While ImportReader.Read
                            ' The header is created once, from the first row. If its insert
                            ' returns 0, Pk stays 0, that row gets no position, and the next row
                            ' tries the header again.
                            If Pk = 0 Then
                                Pk = Insert_Header_Auftrag(ImportReader.Item(If(AuftragArtFeld, "")), ImportReader.Item(If(AdressFeld, "")))
                                If Pk > 0 Then
                                    Try
                                        ' The position takes its address from the same field as
                                        ' the header, and the new order key is passed as the order
                                        ' ID.
                                        Insert_Positionen_Auftrag(Pk, AZ(ImportReader.Item(If(AdressFeld, "")), "N", ""), Pos, AZ(ImportReader.Item(If(ArtikelFeld, "")), "N", ""), AZ(ImportReader.Item(If(ArtikelArtFeld, "")), "N", ""), AZ(ImportReader.Item(If(BezeichnungFeld, "")), "N", ""), AZ(ImportReader.Item(If(MengeFeld, "")), "N", ""), AZ(ImportReader.Item(If(PreisFeld, "")), "N", ""))
                                        ' A failing insert is reported below and Pos stays; a
                                        ' row that is not numeric still advances Pos.
                                        Pos = Pos + 1
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, PKtName)
                                    End Try
                                End If
                            Else
                                Try
                                    Insert_Positionen_Auftrag(Pk, AZ(ImportReader.Item(If(AdressFeld, "")), "N", ""), Pos, AZ(ImportReader.Item(If(ArtikelFeld, "")), "N", ""), AZ(ImportReader.Item(If(ArtikelArtFeld, "")), "N", ""), AZ(ImportReader.Item(If(BezeichnungFeld, "")), "N", ""), AZ(ImportReader.Item(If(MengeFeld, "")), "N", ""), AZ(ImportReader.Item(If(PreisFeld, "")), "N", ""))
                                    Pos = Pos + 1
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message, PKtName)
                                End Try
                            End If
                        End While
                    End If

                    ' This is set inside the inner Try. If reading fails before it, the exception
                    ' is discarded and the function's default of 0 is returned.
                    Insert_Auftrag = Pk

                    ImportReader.Close()
                    ImportCommand.Dispose()
                Catch ex As Exception

                End Try

                ' The connection is closed whether or not the inner block succeeded; a failure to
                ' open it goes to the outer handler instead.
                ImportConnection.Close()
                ImportConnection.Dispose()

            Catch ex As Exception
                MessageBox.Show(ex.Message, PKtName)
            End Try
        End If

        Return Insert_Auftrag
    End Function
    Public Function Update_Quelle(Tabelle As String, IDFeld As String, ID As String, Feld As String, FeldValue As String) As Boolean
        Dim UpdateOK As Boolean = False

        ' ID is pasted unquoted into the IN list, so a non-numeric ID returns False without
        ' touching the database.
        If Not IsNumeric(ID) Then Return UpdateOK

        Try
            Dim SqlString As String
            Using ImportConnection As Odbc.OdbcConnection = New Odbc.OdbcConnection(RunImportConnectionStrg)
            ImportConnection.Open()

            SqlString = ConvertSQLString("UPDATE [" & Tabelle & "] SET [" & Feld & "]=? WHERE ([" & IDFeld & "] IN (" & ID & "))")
            Using ImportCommand As New Odbc.OdbcCommand(SqlString, ImportConnection)
                ' "Ja" writes True and anything else writes False, the same convention the filters
                ' in Generate_Select_Import_String use.
                If FeldValue = "Ja" Then
                    ImportCommand.Parameters.AddWithValue(If(Feld, ""), True)
                Else
                    ImportCommand.Parameters.AddWithValue(If(Feld, ""), False)
                End If

                ImportCommand.ExecuteNonQuery()
            End Using
            End Using
            ' True means the statement ran without an exception; an update that matches no rows
            ' still returns True.
            UpdateOK = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, PKtName)
        End Try

        Return UpdateOK
    End Function

    Public Sub Import_To_AFSDB(LV As ListViewExtended, Optional MitMeldung As Boolean = False)
        Dim Pk As Long, Tabelle As String, ImportQueryFld As String, UpdateFld As String, UpdateFldValue As String

        ' Both connection strings are set here first, because Insert_Header_Auftrag,
        ' Insert_Positionen_Auftrag, Insert_Auftrag and Update_Quelle all read them.
        RunConnectionStrg = Test_SYRINEXConnection()
        RunImportConnectionStrg = Test_ImportConnection()

        Tabelle = Get_InI("ImportDB", "Tabelle", "", "")
        ImportQueryFld = Get_InI("ImportFields", "ComboBoxVerbindung", "", "")
        UpdateFld = Get_InI("ImportFields", "ComboBoxUpdate1", "", "")
        UpdateFldValue = Get_InI("ImportFields", "ComboBoxUpdateUpdate1", "", "")

        ' When KeineWeiterenDatensaetze returns True, the whole run is skipped, including the
        ' counter write.
        If KeineWeiterenDatensaetze() = False Then
            If RunImportConnectionStrg <> "" And RunConnectionStrg <> "" And Tabelle <> "" And ImportQueryFld <> "" Then
                Try
                    Dim SqlString As String = Generate_Select_Import_String(Tabelle, ImportQueryFld), SelField As String
                    If SqlString <> "" Then
                        ' SelField reads the same INI key as ImportQueryFld, so both hold the same
                        ' link field name.
                        SelField = Get_InI("ImportFields", "ComboBoxVerbindung", "", "")
                        If SelField <> "" Then
                            Dim ImportConnection As Odbc.OdbcConnection, Bool As Boolean
                            ImportConnection = New Odbc.OdbcConnection(RunImportConnectionStrg)
                            ImportConnection.Open()

                            Try
                                Dim ImportCommand As New Odbc.OdbcCommand(SqlString, ImportConnection), ImportReader As Odbc.OdbcDataReader
                                ImportReader = ImportCommand.ExecuteReader

                                If ImportReader.HasRows Then
                                    While ImportReader.Read
                                        ' Each distinct link value becomes one order.
                                        ' Insert_Auftrag opens its own import connection while
                                        ' this reader stays open on this one.
                                        Pk = Insert_Auftrag(Tabelle, ImportReader.Item(If(SelField, "")), SelField)

                                        If Pk > 0 Then
                                            'Datensatz anlegen - deshalb updaten
                                            Bool = Update_Quelle(Tabelle, ImportQueryFld, ImportReader.Item(If(ImportQueryFld, "")), UpdateFld, UpdateFldValue)

                                            ' The count grows only when the source update
                                            ' succeeded; the list entry shows the order key and
                                            ' keeps it in Tag.
                                            If Bool = True Then TCount = TCount + 1 'Anzahl Datensätze erhöhen
                                            If Bool = True And MitMeldung = True Then
                                                Try
                                                    LV.Items.Add("ID: " & Pk & " erstellt").Tag = Pk
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        End If
                                    End While
                                End If

                                ImportReader.Close()
                                ImportCommand.Dispose()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, PKtName)
                            End Try

                            ImportConnection.Close()
                            ImportConnection.Dispose()
                        End If
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message, PKtName)
                End Try
            End If

            ' Outside demo mode the count is written after the loop, even when no new order was
            ' created.
            If DemoMode = False Then WriteTCounter(TCount)
        End If
    End Sub
End Module
