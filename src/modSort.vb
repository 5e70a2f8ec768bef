' Provides IComparer classes that order TreeNode objects by their Text or by an integer Tag, and
' ListViewItem objects by one column read as a string, a date, a formatted size or an integer.
' Each ordering comes as an ascending and a descending class, and the descending one simply swaps
' its two arguments. The list-item comparers keep the column index given to their constructor and
' read that subitem from both items. GetKBFromFormattedSize turns size text such as "1,5 MB" into
' an integer for the two size comparers.
Option Explicit On
Imports System.Globalization
Module ModSort
    Public Class myReverserClass
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' Compare the node Text contents in reverse order and pass the result
            ' back as the comparison.
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)
            ' Passing ty before tx inverts the culture-sensitive string order, so "b" sorts ahead
            ' of "a".
            Return String.Compare(ty.Text, tx.Text)

        End Function 'Compare
    End Class ' myReverserClass

    ' Implements IComparer to provide custom
    ' alphabetical sorting.
    Public Class myAlphabeticalClass
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            ' Compare the node Text contents
            ' back as the comparison.
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)
            Return String.Compare(tx.Text, ty.Text)
        End Function 'Compare
    End Class ' myAlphabeticalClass


    Public Class myIDSortingClass
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)
            ' Both Tags must convert with CInt. For Tags 3 and 10 the result is -7, so the node
            ' tagged 3 comes first.
            Return CInt(tx.Tag) - CInt(ty.Tag)
        End Function
    End Class


    Public Class myIDInverseSortingClass
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)
            ' The subtraction is swapped, so for Tags 3 and 10 the result is 7 and the node tagged
            ' 10 comes first.
            Return CInt(ty.Tag) - CInt(tx.Tag)
        End Function
    End Class

    Public Class ListViewItemSortStringASC
        Implements IComparer

        ''' <summary>
        ''' This is a zero-based subitem index, where 0 is the item's own text.
        ''' </summary>
        Private col As Integer
        Public Sub New(Optional ByVal column As Integer = 0)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim s2 As String
            Dim s1 As String
            Dim returnval As Integer

            ' Any failure, such as a column index beyond the item's subitems, makes the two items
            ' compare as equal instead of aborting the sort.
            Try

                s2 = CType(y, ListViewItem).SubItems.Item(col).Text
                s1 = CType(x, ListViewItem).SubItems.Item(col).Text
                returnval = String.Compare(s1, s2)

            Catch e As Exception
                returnval = 0
            End Try
            Return returnval
        End Function
    End Class

    Public Class ListViewItemSortStringDESC
        Implements IComparer

        Private col As Integer
        Public Sub New(Optional ByVal column As Integer = 0)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim s2 As String
            Dim s1 As String
            Dim returnval As Integer

            Try
                s2 = CType(y, ListViewItem).SubItems.Item(col).Text
                s1 = CType(x, ListViewItem).SubItems.Item(col).Text
                returnval = String.Compare(s2, s1)

            Catch e As Exception
                returnval = 0
            End Try
            Return returnval
        End Function
    End Class

    Public Class ListViewItemSortDateASC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim d1 As Date
            Dim d2 As Date

            Dim s1 As String
            Dim s2 As String

            s2 = CType(y, ListViewItem).SubItems.Item(col).Text
            s1 = CType(x, ListViewItem).SubItems.Item(col).Text

            ' An empty cell is given a fixed early date, so blanks sort before real dates
            ' ascending and after them descending.
            If s2 = "" Then
                s2 = "10/10/1900 00:00:00"
            End If
            If s1 = "" Then
                s1 = "10/10/1900 00:00:00"
            End If
            ' CDate parses with the current culture. There is no Try here, so unparsable text
            ' throws out of Compare.
            d1 = CDate(s1)
            d2 = CDate(s2)
            ' Assigning to the function name sets the return value.
            Compare = Date.Compare(d1, d2)
        End Function
    End Class

    Public Class ListViewItemSortDateDESC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim d1 As Date
            Dim d2 As Date

            Dim s1 As String
            Dim s2 As String

            s2 = CType(y, ListViewItem).SubItems.Item(col).Text
            s1 = CType(x, ListViewItem).SubItems.Item(col).Text

            If s2 = "" Then
                s2 = "10/10/1900 00:00:00"
            End If
            If s1 = "" Then
                s1 = "10/10/1900 00:00:00"
            End If
            d1 = CDate(s1)
            d2 = CDate(s2)
            Compare = Date.Compare(d2, d1)
        End Function
    End Class

    Public Class ListViewItemSortSizeASC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim s2 As Integer
            Dim s1 As Integer

            ' Both cells go through the same size conversion, so only the sign of the difference
            ' decides the order.
            s1 = ModSort.GetKBFromFormattedSize(CType(x, ListViewItem).SubItems.Item(col).Text)
            s2 = ModSort.GetKBFromFormattedSize(CType(y, ListViewItem).SubItems.Item(col).Text)
            Return s1 - s2
        End Function
    End Class

    Public Class ListViewItemSortSizeDESC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim s2 As Integer
            Dim s1 As Integer

            s1 = ModSort.GetKBFromFormattedSize(CType(x, ListViewItem).SubItems.Item(col).Text)
            s2 = ModSort.GetKBFromFormattedSize(CType(y, ListViewItem).SubItems.Item(col).Text)
            Return s2 - s1
        End Function

    End Class

    Public Class ListViewItemSortIntASC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim s2 As Integer
            Dim s1 As Integer
            Dim returnval As Integer

            Try
                ' CInt rejects non-numeric text, and the Catch then treats the pair as equal.
                s1 = CInt(CType(x, ListViewItem).SubItems.Item(col).Text)
                s2 = CInt(CType(y, ListViewItem).SubItems.Item(col).Text)
                returnval = s1 - s2
            Catch e As Exception
                returnval = 0
            End Try
            Return returnval
        End Function
    End Class


    Public Class ListViewItemSortIntDESC
        Implements IComparer

        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim s2 As Integer
            Dim s1 As Integer
            Dim returnval As Integer

            Try
                s2 = CInt(CType(y, ListViewItem).SubItems.Item(col).Text)
                s1 = CInt(CType(x, ListViewItem).SubItems.Item(col).Text)
                returnval = s2 - s1
            Catch e As Exception
                returnval = 0
            End Try
            Return returnval
        End Function
    End Class

    ''' <summary>
    ''' The text is expected to be a number, one separating character and a two-letter unit. Decimal
    ''' digits are shifted into place by appending zeros, using a factor of 1000 per unit step above
    ''' KB.
    ''' </summary>
    Public Function GetKBFromFormattedSize(ByVal Text As String) As Integer
        Dim retVal As Integer = 0
        Dim ChangedString As String
        Dim strLast2Chars As String
        Dim counter As Integer
        Dim indexPoint As Integer

        ' Text shorter than three characters makes Substring throw, and nothing here catches it.
        strLast2Chars = Text.Substring(Text.Length - 2, 2)
        counter = 0
        If Text.Contains(",") Then
            ' Dropping the last three characters removes the space and unit. The comma becomes a
            ' point, so "1,5 MB" gives "1.5".
            ChangedString = Text.Substring(0, Text.Length - 3).Replace(",", ".")
        Else
            ChangedString = Text.Substring(0, Text.Length - 3)
        End If

        Select Case strLast2Chars
            Case "KB" 'alles in ordnung, d.h nichts konvertieren
                ' KB reads the original text rather than ChangedString, so the comma replacement
                ' does not apply to it.
                retVal = CType(Text.Substring(0, Text.Length - 3), Integer)
            Case "MB" 'tausend dazurechnen gibt zahl in Kb
                If ChangedString.Contains(".") Then
                    ' counter is the number of digits after the point. For "1.5", indexPoint is 2
                    ' and counter is 3 - 2 = 1.
                    indexPoint = ChangedString.IndexOf(".") + 1
                    counter = ChangedString.Length - indexPoint
                    Select Case counter
                        Case 1
                            ' One decimal gets two zeros, so "1,5 MB" gives "15" & "00" = 1500.
                            ' With two decimals, "1,25 MB" gives 1250; with three or more, the
                            ' digits are used as they are.
                            retVal = CType(ChangedString.Replace(".", "") & "00", Integer)
                        Case 2
                            retVal = CType(ChangedString.Replace(".", "") & "0", Integer)
                        Case Else
                            retVal = CType(ChangedString.Replace(".", ""), Integer)
                    End Select
                Else
                    ' A whole number gets three zeros, so "2 MB" gives 2000.
                    retVal = CType(Text.Substring(0, Text.Length - 3) & "000", Integer)
                End If
            Case "GB"
                If ChangedString.Contains(".") Then
                    indexPoint = ChangedString.IndexOf(".") + 1
                    counter = ChangedString.Length - indexPoint
                    Select Case counter
                        Case 1
                            ' One decimal gets five zeros, so "1,5 GB" gives 1500000; "2 GB"
                            ' without a point gives 2000000.
                            retVal = CType(ChangedString.Replace(".", "") & "00000", Integer)
                        Case 2
                            retVal = CType(ChangedString.Replace(".", "") & "0000", Integer)
                        Case Else
                            retVal = CType(ChangedString.Replace(".", "") & "000", Integer)
                    End Select
                Else
                    retVal = CType(Text.Substring(0, Text.Length - 3) & "000000", Integer)
                End If

            Case "TB"
                'zweistufen, komma aufmachen und dann differenzieren, wenn kein komma dan standard 9 nullen dran
                If ChangedString.Contains(".") Then
                    'index noch +1 zählen, um stellen zu zählen
                    indexPoint = ChangedString.IndexOf(".") + 1
                    'länge des strings abziehn um herauszubekommen, ob eins oder zwei stellen angegeben
                    counter = ChangedString.Length - indexPoint
                    Select Case counter
                        Case 1
                            ' One decimal gets eight zeros, so "1,5 TB" gives 1500000000. Every
                            ' result must stay within Integer's maximum of 2147483647 for the
                            ' conversion to succeed.
                            retVal = CType(ChangedString.Replace(".", "") & "00000000", Integer)
                        Case 2
                            retVal = CType(ChangedString.Replace(".", "") & "0000000", Integer)
                        Case Else
                            retVal = CType(ChangedString.Replace(".", "") & "000000", Integer)
                    End Select
                Else
                    retVal = CType(Text.Substring(0, Text.Length - 3) & "000000000", Integer)
                End If


        End Select
        ' A unit other than KB, MB, GB or TB matches no Case and returns 0.
        Return retVal
    End Function
End Module
