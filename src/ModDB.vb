' Data access for a book library kept in an Access database file beside the executable: lookups,
' single-field updates, inserts for books, authors, collections and collection memberships, and a
' cleanup that compacts the file. Each method opens its own OleDb connection from myConnString,
' runs one or a few statements and closes it, so no connection or transaction is shared between
' calls. Most updates build SQL text with apostrophes doubled and send it through RunSQL, which
' logs failures to the console and can widen the ISBN column and retry. Binary values, real NULLs
' and whole inserts go through parameters instead. Several setters take the literal string "NULL"
' to mean "blank this field", and CompressDB removes inactive books and their links before
' compacting and returning the percentage of space saved.
Imports System.Data.OleDb
Imports System.IO
Imports System.Globalization

Module ModDB
    ''' <summary>
    ''' Application.StartupPath places the database in the executable's folder, so the program needs
    ''' write access there for every update and for compaction.
    ''' </summary>
    Public DBFile As String = Application.StartupPath & "\library.dat"
    ''' <summary>
    ''' The connection string is built once when the module is first used, so assigning DBFile later
    ''' does not change which file myConnString points to.
    ''' </summary>
    Public myConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBFile

    Public sSCAN As Boolean

    ''' <summary>
    ''' Runs one non-query statement on a fresh connection and never rethrows: errors are written to
    ''' the console and otherwise ignored. The only recovery is for ISBN overflow, and the statement
    ''' is re-executed only when RerunIfError is True, which DB_Book_SetISBN passes.
    ''' </summary>
    Public Sub RunSQL(ByVal Query As String, Optional ByVal RerunIfError As Boolean = False)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim cmdUpdateChanges As OleDbCommand = New OleDbCommand()
        Try
            connToHOPE.Open()
            cmdUpdateChanges = New OleDbCommand(Query, connToHOPE)
            cmdUpdateChanges.ExecuteNonQuery()

        Catch ex As Exception
            Console.WriteLine("Error while running SQL (" & Query & ") : " & ex.Message)
            ' Both conditions are needed: the message must be the Jet text-overflow error and the
            ' statement must mention ISBN. Seventeen characters fits a hyphenated ISBN-13 such as
            ' 978-3-16-148410-0, which is 13 digits plus 4 hyphens.
            If ex.Message.Contains("The field is too small") And Query.Contains("ISBN") Then
                'The ISBN could be longer than 10 chars
                IncreaseISBNFieldSize(17)
                If RerunIfError = True Then
                    cmdUpdateChanges.ExecuteNonQuery()
                End If
            End If

        Finally
            connToHOPE.Close()
            cmdUpdateChanges.Dispose()
        End Try
    End Sub

    Public Sub IncreaseISBNFieldSize(ByVal Size As Integer)
        Dim sqlADDCOLUMN As String
        ' Produces "ALTER TABLE Book ALTER ISBN TEXT(17)" for Size 17; it is sent through RunSQL
        ' without a retry, so a failure here is only logged.
        sqlADDCOLUMN = "ALTER TABLE " & "Book" & " ALTER ISBN TEXT(" & Size.ToString & ")"
        RunSQL(sqlADDCOLUMN)
    End Sub

    ''' <summary>
    ''' Returns the first row for the book, with Author.Name added by the join, or Nothing when the
    ''' id is unknown.
    ''' </summary>
    Public Function GetBookRowbyID(ByVal ID As Integer) As DataRow
        Dim siSQL As String
        ' LEFT JOIN keeps a book that has no Author row, with Name left null; a book with several
        ' authors yields several rows, and only the first is returned.
        siSQL = "SELECT Book.*, Author.Name FROM Book" & _
         " LEFT JOIN Author ON Book.BookId = Author.BookId " & _
         "WHERE (((Book.BookId)=" & ID & "))"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return dt.Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Looks up a book by its exact stored filename and returns 0 when there is no match, so 0
    ''' serves as "not found" to callers.
    ''' </summary>
    Public Function GetBookIdFromFilename(ByVal FileName As String) As Integer
        Dim siSQL As String
        siSQL = "SELECT BookId FROM Book" & _
         " WHERE Filename = '" & FileName.Replace("'", "''") & "';"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return CInt(dt.Rows(0).Item("BookId"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern as the filename lookup: the id of the first collection whose Name matches
    ''' exactly, or 0 when none does.
    ''' </summary>
    Public Function GetCollectionIDbyName(ByVal Name As String) As Integer
        Dim siSQL As String
        siSQL = "SELECT CollectionId FROM Collection" & _
         " WHERE Name = '" & Name.Replace("'", "''") & "';"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return CInt(dt.Rows(0).Item("CollectionId"))
        Else
            Return 0
        End If
    End Function

#Region "DB Book - update methods"
    Public Sub MarkAsRead(ByVal BookId As Integer, ByVal ReadCount As Integer)
        ' The caller supplies the current count and the stored value is one higher, so passing 4
        ' writes ReadCount = 5. LastRead is written as the current date and time formatted in the
        ' user's culture.
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET LastRead = '" & DateTime.Now.ToString(CultureInfo.CurrentCulture) & "', ReadCount = " & (ReadCount + 1).ToString(CultureInfo.CurrentCulture) & " WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Book_SetRating(ByVal BookId As Integer, ByVal Rating As Byte)
        ' The rating is written as a quoted literal, for example Rating = '3'.
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET Rating = '" & Rating.ToString(CultureInfo.CurrentCulture) & "' WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Book_SetActive(ByVal BookId As Integer, ByVal Value As Boolean)
        ' Boolean.ToString gives True or False, which Jet SQL reads as boolean literals, the same
        ' form CompressDB uses in [Active] = False.
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET Active = " & Value.ToString(CultureInfo.CurrentCulture) & " WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    ''' <summary>
    ''' The image bytes go through a positional ? parameter because binary data cannot be spliced
    ''' into SQL text. Open sits outside the Try, so a connection failure reaches the caller while a
    ''' failing update is ignored.
    ''' </summary>
    Public Sub DB_Book_SetCoverArt(ByVal BookId As Integer, ByVal CoverArt() As Byte)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim inssql As String = "UPDATE(" & "Book" & ") SET [CoverArt] = ? WHERE BookId = " & BookId & ";"
        Dim objCommand As OleDbCommand = New OleDbCommand(inssql, connToHOPE)
        objCommand.Parameters.Add("@p1", OleDbType.Binary).Value = CoverArt
        connToHOPE.Open()

        Try
            objCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            connToHOPE.Close()
        End Try
    End Sub

    Public Sub DB_Book_ClearCoverArt(ByVal BookId As Integer)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim inssql As String = "UPDATE(" & "Book" & ") SET [CoverArt] = ? WHERE BookId = " & BookId & ";"
        Dim objCommand As OleDbCommand = New OleDbCommand(inssql, connToHOPE)
        ' Passing DBNull through the parameter stores a real NULL, unlike the string setters that
        ' write an empty string for "NULL".
        objCommand.Parameters.Add("@p1", OleDbType.Binary).Value = DBNull.Value
        connToHOPE.Open()

        Try
            objCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            connToHOPE.Close()
        End Try
    End Sub

    Public Sub DB_Book_SetTitle(ByVal BookId As Integer, ByVal Title As String)
        ' The title is written as a quoted literal with its apostrophes doubled.
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET Title = '" & Title.Replace("'", "''") & "' WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Book_SetISBN(ByVal BookId As Integer, ByVal ISBN As String)
        Dim sSQL As String
        ' The "NULL" sentinel blanks the field by storing an empty string rather than a database
        ' NULL.
        If ISBN = "NULL" Then
            sSQL = "UPDATE(" & "Book" & ") SET [ISBN] = '" & "" & "' WHERE BookId = " & BookId & ";"
        Else
            ' Trim runs after the apostrophes are doubled, so leading and trailing spaces never
            ' reach the column.
            sSQL = "UPDATE(" & "Book" & ") SET [ISBN] = '" & ISBN.Replace("'", "''").Trim & "' WHERE BookId = " & BookId & ";"
        End If
        ' RerunIfError is True here so that an ISBN longer than the column first widens it to 17
        ' characters and is then written again.
        RunSQL(sSQL, True)
    End Sub

    Public Sub DB_Book_SetYear(ByVal BookId As Integer, ByVal Year As String)
        ' Only "NULL" or numeric text is accepted, because the value is spliced in unquoted:
        ' "1999" writes [Year] = 1999, "NULL" writes a real NULL, and "abc" returns without
        ' touching the row.
        If Year <> "NULL" AndAlso Not IsNumeric(Year) Then
            Exit Sub
        End If
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET [Year] = " & Year & " WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Book_SetPublisher(ByVal BookId As Integer, ByVal Publisher As String)
        Dim sSQL As String
        ' As with ISBN, "NULL" clears the publisher to an empty string.
        If Publisher = "NULL" Then
            sSQL = "UPDATE(" & "Book" & ") SET [Publisher] = '" & "" & "' WHERE BookId = " & BookId & ";"
        Else
            sSQL = "UPDATE(" & "Book" & ") SET [Publisher] = '" & Publisher.Replace("'", "''") & "' WHERE BookId = " & BookId & ";"
        End If

        RunSQL(sSQL)
    End Sub

    ''' <summary>
    ''' True when the book has at least one Author row, whatever its name, since only BookId appears
    ''' in the query. If Fill throws, the function ends without a Return and yields False.
    ''' </summary>
    Private Function BookHasAuthor(ByVal BookId As Integer, ByVal Author As String) As Boolean
        Dim siSQL As String
        siSQL = "SELECT * FROM Author WHERE BookId = " & BookId
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        Try
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function

    Public Sub DB_Book_SetAuthor(ByVal BookId As Integer, ByVal Author As String)
        ' The choice is between inserting the first author row and rewriting the existing one; the
        ' "NULL" sentinel is handled only in the update branch, while the insert stores the string
        ' exactly as given.
        If BookHasAuthor(BookId, Author) = False Then
            'add author
            Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
            ' OleDb binds parameters by position, so the Add calls below must stay in the same
            ' order as the VALUES list.
            Dim sql As String = "INSERT INTO Author([Name], [BookId]) VALUES(@name, @bookid);"
            Dim objCommand As OleDbCommand = New OleDbCommand(sql, connToHOPE)
            objCommand.Parameters.Add("@name", OleDbType.WChar).Value = Author
            objCommand.Parameters.Add("@bookid", OleDbType.Integer).Value = BookId
            connToHOPE.Open()
            Try
                objCommand.ExecuteNonQuery()
            Catch ex As Exception

            Finally
                connToHOPE.Close()
            End Try
        Else
            Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
            Dim sSQL As String
            ' The UPDATE matches on BookId alone, so every Author row of the book gets the same
            ' name.
            If Author = "NULL" Then
                sSQL = "UPDATE(" & "Author" & ") SET [Name] = '" & "" & "' WHERE BookId = " & BookId & ";"
            Else
                sSQL = "UPDATE(" & "Author" & ") SET [Name] = '" & Author.Replace("'", "''") & "' WHERE BookId = " & BookId & ";"
            End If
            Try
                ' RunSQL already handles its own errors, so this Try only guards against failures
                ' outside it.
                RunSQL(sSQL)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' The size is written as an unquoted integer.
    ''' </summary>
    Public Sub DB_Book_SetSize(ByVal BookId As Integer, ByVal Size As Integer)
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET [Size] = " & Size & " WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    ''' <summary>
    ''' The filename is stored with apostrophes doubled, which matches how GetBookIdFromFilename and
    ''' FileExistsInLibrary quote the name when they look it up.
    ''' </summary>
    Public Sub DB_Book_SetFilename(ByVal BookId As Integer, ByVal Filename As String)
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET Filename = '" & Filename.Replace("'", "''") & "' WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Book_SetComment(ByVal BookId As Integer, ByVal Comment As String)
        ' The comment text is stored in the Blurb column.
        Dim sSQL As String = "UPDATE(" & "Book" & ") SET Blurb = '" & Comment.Replace("'", "''") & "' WHERE BookId = " & BookId & ";"
        RunSQL(sSQL)
    End Sub
#End Region

#Region "DB Collection - update methods"
    Public Sub DB_Collection_SetName(ByVal CollectionId As Integer, ByVal Name As String)
        ' The new name is quoted with apostrophes doubled.
        Dim sSQL As String = "UPDATE(" & "Collection" & ") SET [Name] = '" & Name.Replace("'", "''") & "' WHERE CollectionId = " & CollectionId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Collection_SetChildOf(ByVal CollectionId As Integer, ByVal ParentID As Integer)
        ' A child is placed one level below its parent: if the parent's Order is 2, the child gets
        ' Order 3. An unknown parent reads as 0, so the child gets 1.
        Dim CollectionOrder As Integer = DB_CollectionGetOrder(ParentID) + 1
        Dim sSQL As String = "UPDATE(" & "Collection" & ") SET [Order] = " & CollectionOrder & ", [ChildOf] = " & ParentID & " WHERE CollectionId = " & CollectionId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_CollectionSetOrder(ByVal CollectionId As Integer, ByVal Order As Integer)
        ' Sets the collection's Order directly, without looking at its parent.
        Dim sSQL As String = "UPDATE(" & "Collection" & ") SET [Order] = " & Order & " WHERE CollectionId = " & CollectionId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_Collection_ClearChildOf(ByVal CollectionId As Integer)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim inssql As String = "UPDATE(" & "Collection" & ") SET ChildOf = ? WHERE CollectionId = " & CollectionId & ";"
        Dim objCommand As OleDbCommand = New OleDbCommand(inssql, connToHOPE)
        ' This clears the parent with a real NULL, while DB_RemoveCollection marks top-level
        ' collections with ChildOf = 0, so both values can mean "no parent".
        objCommand.Parameters.Add("@p1", OleDbType.Integer).Value = DBNull.Value
        connToHOPE.Open()
        Try
            objCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            connToHOPE.Close()
        End Try
    End Sub

    Public Sub DB_RemoveBookFromCollection(ByVal BookId As Integer, ByVal CollectionId As Integer)
        ' Removes one membership only; the book and the collection rows stay.
        Dim sSQL As String = "DELETE FROM " & "Collection_Book" & " WHERE BookId = " & BookId & " AND CollectionId = " & CollectionId & ";"
        RunSQL(sSQL)
    End Sub

    Public Sub DB_RemoveCollection(ByVal CollectionId As Integer)
        Dim sSQL As String = "DELETE FROM " & "Collection" & " WHERE CollectionId = " & CollectionId & ";"
        RunSQL(sSQL)
        ' Only direct children are moved to the top level, with ChildOf and Order set to 0, while
        ' grandchildren keep their parent. The membership sweep after it deletes every link whose
        ' collection no longer exists, not only this collection's links.
        sSQL = "UPDATE(" & "Collection" & ") SET ChildOf = 0, [Order] = 0 " & "WHERE CollectionId IN (SELECT CollectionId FROM Collection WHERE ChildOf = " & CollectionId & ");"
        RunSQL(sSQL)
        ' Its memberships go with it, so that its books show under New Books unless another
        ' collection holds them.
        RunSQL("DELETE FROM Collection_Book WHERE CollectionId NOT IN (SELECT CollectionId FROM Collection);")
    End Sub

    Public Sub DB_RemoveBookFromAllCollections(ByVal BookID As Integer)
        ' Deletes every membership row for the book and leaves the Book row in place.
        Dim sSQL As String = "DELETE FROM " & "Collection_Book" & " WHERE BookId = " & BookID & ";"
        RunSQL(sSQL)
    End Sub

    ''' <summary>
    ''' True when any collection names this id in ChildOf. Passing 0 asks whether any collection is
    ''' marked top-level with ChildOf = 0.
    ''' </summary>
    Public Function DB_CollectionIsParent(ByVal CollectionId As Integer) As Boolean
        DB_CollectionIsParent = False
        Dim siSQL As String
        siSQL = "SELECT CollectionId FROM Collection WHERE ChildOf = " & CollectionId & ";"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            DB_CollectionIsParent = True
        Else
            DB_CollectionIsParent = False
        End If
    End Function

    ''' <summary>
    ''' Returns the stored Order of the collection, or 0 when the id is unknown;
    ''' DB_Collection_SetChildOf depends on that 0 to number children of a missing parent.
    ''' </summary>
    Public Function DB_CollectionGetOrder(ByVal CollectionID As Integer) As Integer
        Dim siSQL As String
        siSQL = "SELECT [Order] FROM Collection WHERE CollectionId = " & CollectionID & ";"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return CInt(dt.Rows(0).Item("Order"))
        Else
            Return 0
        End If
    End Function

#End Region

#Region "Add Records to DB"
    Public Sub DB_AddCollection(ByVal Name As String, ByVal Order As Integer, ByVal ChildOf As Integer)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        ' Parameters bind by position, so the Add calls must follow the column order Name, Order,
        ' ChildOf.
        Dim sSQL As String = "INSERT INTO Collection([Name], [Order], [ChildOf]) VALUES(@name, @order, @childof);"
        Dim objCommand As OleDbCommand = New OleDbCommand(sSQL, connToHOPE)
        objCommand.Parameters.Add("@name", OleDbType.VarChar).Value = Name
        objCommand.Parameters.Add("@order", OleDbType.Integer).Value = Order
        objCommand.Parameters.Add("@childof", OleDbType.Integer).Value = ChildOf
        connToHOPE.Open()
        Try
            objCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            connToHOPE.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Each call inserts a new link without checking for an existing one; IsAlreadyInCollection
    ''' answers whether the pair is already present.
    ''' </summary>
    Public Sub DB_AddCollectionBook(ByVal CollectionId As Integer, ByVal BookId As Integer)
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim sSQL As String = "INSERT INTO Collection_Book([CollectionId], [BookId]) VALUES(@collid, @bookid);"
        Dim objCommand As OleDbCommand = New OleDbCommand(sSQL, connToHOPE)
        objCommand.Parameters.Add("@collid", OleDbType.Integer).Value = CollectionId
        objCommand.Parameters.Add("@bookid", OleDbType.Integer).Value = BookId
        connToHOPE.Open()
        Try
            objCommand.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            connToHOPE.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new active book and returns True on success or False if the insert fails; the new
    ''' id is not returned, but GetBookIdFromFilename can find it from the same filename.
    ''' </summary>
    Public Function DB_AddBook(ByVal Title As String, ByVal Filename As String, ByVal Size As Integer) As Boolean
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)
        Dim sSQL As String = "INSERT INTO Book([Active], [ISBN], [Title], [Year], [Publisher], [CoverArt], [Rating], [Blurb], [Filename], [Size], [LastRead], [ReadCount], [Added]) " & _
                "VALUES(@Active, @ISBN, @Title, @Year, @Publisher, @CoverArt, @Rating, @Blurb, @Filename, @Size, @LastRead, @ReadCount, @Added);"
        Dim objCommand As OleDbCommand = New OleDbCommand(sSQL, connToHOPE)

        ' Defaults for a new row: active, empty ISBN, rating 0, read count 0, Added set to now,
        ' and NULL for year, publisher, cover, blurb and last-read date. The order of the Add
        ' calls must match the VALUES list.
        objCommand.Parameters.Add("@Active", OleDbType.Boolean).Value = True
        objCommand.Parameters.Add("@ISBN", OleDbType.WChar).Value = ""
        objCommand.Parameters.Add("@Title", OleDbType.WChar).Value = Title
        objCommand.Parameters.Add("@Year", OleDbType.SmallInt).Value = DBNull.Value
        objCommand.Parameters.Add("@Publisher", OleDbType.WChar).Value = DBNull.Value
        objCommand.Parameters.Add("@CoverArt", OleDbType.Binary).Value = DBNull.Value
        objCommand.Parameters.Add("@Rating", OleDbType.UnsignedTinyInt).Value = 0
        objCommand.Parameters.Add("@Blurb", OleDbType.WChar).Value = DBNull.Value
        objCommand.Parameters.Add("@Filename", OleDbType.WChar).Value = Filename
        objCommand.Parameters.Add("@Size", OleDbType.Integer).Value = Size
        objCommand.Parameters.Add("@LastRead", OleDbType.Date).Value = DBNull.Value
        objCommand.Parameters.Add("@ReadCount", OleDbType.Integer).Value = 0
        objCommand.Parameters.Add("@Added", OleDbType.Date).Value = DateTime.Now()
        connToHOPE.Open()
        Try
            objCommand.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            connToHOPE.Close()
        End Try
    End Function

    ''' <summary>
    ''' Sends the text of a CREATE PROCEDURE statement that wraps the same insert with an output id,
    ''' binds the same thirteen values that DB_AddBook uses, and then tries to read an id from the
    ''' result.
    ''' </summary>
    Public Sub DB_AddBook2(ByVal Title As String, ByVal Filename As String, ByVal Size As Integer, Optional ByVal Author As String = "")
        ' BookID starts at -1 and is set to 0 if executing or reading throws; it is local, so the
        ' value is not passed back to the caller.
        Dim BookID As Integer = -1
        Dim connToHOPE As OleDbConnection = New OleDbConnection(myConnString)

        'Need to use Access Parameters, else we will have problems with apostrophes etc.
        Dim dsSQL As String = "CREATE PROCEDURE [Book_Insert] " & vbCrLf & _
                                "@Active BOOLEAN(255), " & vbCrLf & _
                                "@ISBN VARCHAR(255), " & vbCrLf & _
                                "@Title VARCHAR(255), " & vbCrLf & _
                                "@Year SMALLINT(255), " & vbCrLf & _
                                "@Publisher VARCHAR(255), " & vbCrLf & _
                                "@CoverArt BINARY(255), " & vbCrLf & _
                                "@Rating BYTE(255), " & vbCrLf & _
                                "@Blurb VARCHAR(255), " & vbCrLf & _
                                "@Filename VARCHAR(255), " & vbCrLf & _
                                "@Size SHORT(255), " & vbCrLf & _
                                "@LastRead DATE(255), " & vbCrLf & _
                                "@ReadCount SHORT(255), " & vbCrLf & _
                                "@Added DATE(255), " & vbCrLf & _
                                "@BID INT OUTPUT " & vbCrLf & _
                                "AS " & vbCrLf & _
                                "BEGIN " & vbCrLf & _
                                "INSERT INTO Book ([Active], [ISBN], [Title], [Year], [Publisher], [CoverArt], [Rating], [Blurb], [Filename], [Size], [LastRead], [ReadCount], [Added]) " & vbCrLf & _
                                "VALUES (@Active, @ISBN, @Title, @Year, @Publisher, @CoverArt, @Rating, @Blurb, @Filename, @Size, @LastRead, @ReadCount, @Added) " & vbCrLf & _
                                "SET @BID = CAST(SCOPE_IDENTITY() AS INT) " & vbCrLf & _
                                "END "

        ' The connection is opened through the command before the parameters are added, and the
        ' Finally block closes it.
        Dim objCommand As OleDbCommand = New OleDbCommand(dsSQL, connToHOPE)
        objCommand.Connection.Open()
        objCommand.Parameters.Add("@Active", OleDbType.Boolean).Value = True
        objCommand.Parameters.Add("@ISBN", OleDbType.WChar).Value = ""
        objCommand.Parameters.Add("@Title", OleDbType.WChar).Value = Title
        objCommand.Parameters.Add("@Year", OleDbType.SmallInt).Value = DBNull.Value
        objCommand.Parameters.Add("@Publisher", OleDbType.WChar).Value = DBNull.Value
        objCommand.Parameters.Add("@CoverArt", OleDbType.Binary).Value = DBNull.Value
        objCommand.Parameters.Add("@Rating", OleDbType.UnsignedTinyInt).Value = 0
        objCommand.Parameters.Add("@Blurb", OleDbType.WChar).Value = DBNull.Value
        objCommand.Parameters.Add("@Filename", OleDbType.WChar).Value = Filename
        objCommand.Parameters.Add("@Size", OleDbType.Integer).Value = Size
        objCommand.Parameters.Add("@LastRead", OleDbType.Date).Value = DBNull.Value
        objCommand.Parameters.Add("@ReadCount", OleDbType.Integer).Value = 0
        objCommand.Parameters.Add("@Added", OleDbType.Date).Value = DateTime.Now

        Try
            ' ExecuteReader and ExecuteScalar each run the command text once.
            Dim myReader As OleDbDataReader = objCommand.ExecuteReader(CommandBehavior.SingleResult)
            myReader = CType(objCommand.ExecuteScalar, OleDbDataReader)
            BookID = CInt(myReader(0).ToString)

        Catch ex As Exception
            BookID = 0
        Finally
            objCommand.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the book is missing, when Active cannot be converted to Boolean, or when
    ''' Fill throws and the function ends without a Return.
    ''' </summary>
    Public Function DB_Book_IsActive(ByVal BookID As Integer) As Boolean
        Dim siSQL As String
        siSQL = "SELECT Active FROM Book WHERE BookId = " & BookID & ";"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        Try
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Try
                    ' The inner Try catches a conversion failure on this row, for example a DBNull
                    ' value.
                    Return CBool(dt.Rows(0).Item(0))
                Catch
                    Return False
                End Try
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' True when some book has exactly this stored filename, quoted with apostrophes doubled in the
    ''' same way as the setters; a failed query falls through to False.
    ''' </summary>
    Public Function FileExistsInLibrary(ByVal vFilename As String) As Boolean
        Dim siSQL As String
        siSQL = "SELECT BookId FROM Book WHERE Filename = '" & vFilename.Replace("'", "''") & "';"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        Try
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' True when the (CollectionId, BookId) pair already has a membership row; a failed query falls
    ''' through to False.
    ''' </summary>
    Public Function IsAlreadyInCollection(ByVal BookId As Integer, ByVal CollectionId As Integer) As Boolean
        Dim siSQL As String
        siSQL = "SELECT BookId FROM Collection_Book WHERE CollectionId = " & CollectionId & " AND BookId = " & BookId & ";"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        Try
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Lists the names of the collections that hold the book, in the order the join returns them.
    ''' </summary>
    Public Function GetCollectionsBookIsBelongingTo(ByVal BookId As Integer) As String
        Dim siSQL As String
        siSQL = "SELECT Collection.Name FROM Collection INNER JOIN Collection_Book ON Collection.CollectionId = Collection_Book.CollectionId WHERE (((Collection_Book.BookId)=" & BookId.ToString(CultureInfo.CurrentCulture) & "));"
        Dim da As New OleDbDataAdapter(siSQL, myConnString)
        Dim dt As New DataTable
        dt.Locale = Globalization.CultureInfo.InvariantCulture
        Dim Result As String = ""
        Try
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                Return ""
            Else
                For Each r As DataRow In dt.Rows
                    ' The first name is taken as it is and each later one is prefixed with ", ",
                    ' so two matches give "Fiction, Favourites". No match, or an error, gives an
                    ' empty string.
                    If Result = "" Then
                        Result = r.Item("Name").ToString
                    Else
                        Result = Result & ", " & r.Item("Name").ToString
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return Result
    End Function

#End Region

#Region "Cleanup Functions"

    ''' <summary>
    ''' Size in thousands of bytes, rounded by CInt to the nearest whole number with halves going to
    ''' the even value: 2,500 bytes gives 2 and 3,500 gives 4. Any error yields 0 because the
    ''' function ends without a Return.
    ''' </summary>
    Public Function GetFileSize(ByVal MyFilePath As String) As Integer
        Try
            Dim MyFileInfo As New IO.FileInfo(MyFilePath)
            Return CInt(MyFileInfo.Length / 1000)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Permanently deletes every book marked inactive and then compacts the file; the result is the
    ''' percentage from DaoCompressDB.
    ''' </summary>
    Public Function CompressDB() As Long
        'delete all the books that aren't active
        ' Links to inactive books are removed first. The subquery needs the inactive Book rows to
        ' still exist so it can find their ids.
        Dim sSQL As String = "DELETE FROM Collection_Book WHERE BookId IN (SELECT BookId FROM Book WHERE [Active] = False);"
        RunSQL(sSQL)
        sSQL = "DELETE FROM Book WHERE [Active] = False;"
        RunSQL(sSQL)
        ' Compaction runs after the deletes, so the space freed by the removed rows is recovered
        ' in the same call.
        Return DaoCompressDB()
    End Function

    ''' <summary>
    ''' Compacts the database into a temporary copy, swaps it in for the original, and returns how
    ''' much smaller the file became as a whole percentage.
    ''' </summary>
    Public Function DaoCompressDB() As Long
        Dim mFilename As System.IO.FileInfo
        Dim beforeStat As Long
        Dim afterStat As Long
        mFilename = New FileInfo(DBFile)

        ' The size is read before the Try, so a missing database file throws to the caller instead
        ' of being swallowed.
        beforeStat = mFilename.Length
        Try
            Dim src As String
            src = DBFile
            Dim dst As String
            dst = DBFile & ".tmp"
            ' A copy left by an earlier compaction that did not finish would stop this one.
            If System.IO.File.Exists(dst) Then System.IO.File.Delete(dst)
            ' DAO's CompactDatabase writes a compacted copy to dst and needs the source not to be
            ' open elsewhere; the methods in this module open a connection for each call and close
            ' it afterwards.
            If System.IO.File.Exists(src) Then
                Dim dbe As dao.DBEngine
                dbe = New dao.DBEngine
                dbe.CompactDatabase(src, dst)
            End If
            ' The original is replaced only when a compacted copy exists, so a failed compaction
            ' leaves the original file untouched.
            If System.IO.File.Exists(dst) Then
                System.IO.File.Delete(src)
                System.IO.File.Move(dst, src)
            End If
        Catch ex As Exception

        End Try
        ' The size is read again from the path, because the FileInfo taken earlier describes the
        ' file that has just been replaced.
        mFilename = My.Computer.FileSystem.GetFileInfo(DBFile)
        afterStat = mFilename.Length
        ' Saved percentage = 100 − after/before × 100. A 2,000,000-byte file compacted to
        ' 1,500,000 bytes gives 100 − 75 = 25, and a file that did not shrink gives 0.
        Return CLng(100 - ((100 / beforeStat) * afterStat))
    End Function
#End Region

End Module
