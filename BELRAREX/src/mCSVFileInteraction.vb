Option Strict On
Option Explicit On

Imports System.IO

Module mCSVFileInteraction

    ''' <summary>
    ''' Every field is written quoted, and rows are joined by CRLF with no trailing line break. Any
    ''' exception returns False instead of propagating.
    ''' </summary>
    Friend Function subCreateAndWriteToCSVFile(ByVal FilenameAndLocOfFileToCreate As String, ByVal DataToWrite As String(,)) As Boolean

        Dim FileptrVariable As Int32 = 0
        Dim FileStringVariable As Int32 = 0
        Dim SqPointerVariable As String = CStr(0)
        Dim NoExceptionsInSub As Boolean = True
        Dim FileStreamWriter As StreamWriter = Nothing

        Try

            'Needs to overwrite file if it already exists so get rid of it
            If File.Exists(FilenameAndLocOfFileToCreate) Then File.Delete(FilenameAndLocOfFileToCreate)

            'Create a New File with the specified name
            FileStreamWriter = File.CreateText(FilenameAndLocOfFileToCreate)
            Dim LineOfText As String = ""

            ' One loop walks the cells row by row. Once the column index reaches the width, the
            ' finished row is appended and the column resets, so a 2x3 array gives two lines of
            ' three quoted fields.
            While FileptrVariable < DataToWrite.GetLongLength(0)
                If FileStringVariable < DataToWrite.GetLongLength(1) Then
                    If FileStringVariable = 0 Then
                        SqPointerVariable = fnToCSVFriendly(DataToWrite(FileptrVariable, FileStringVariable))
                    Else
                        SqPointerVariable += "," & fnToCSVFriendly(DataToWrite(FileptrVariable, FileStringVariable))
                    End If

                    FileStringVariable += 1
                Else
                    LineOfText += SqPointerVariable & vbCrLf
                    FileptrVariable += 1
                    FileStringVariable = 0
                End If
            End While

            'Ensure that the last newline is removed
            LineOfText = LineOfText.Remove(LineOfText.Length - 2, 2)

            ' The Remove above needs at least one row. With none the text is empty, Remove throws,
            ' and False is returned.
            FileStreamWriter.Write(LineOfText)
            FileStreamWriter.Close()
        Catch
            If FileStreamWriter IsNot Nothing Then FileStreamWriter.Close()
            Return False
        End Try
        Return True
    End Function

    'Function to read from a CSV file returns a 2 dimensional Array containing the file's data
    Friend Function fnReadCSVFile(ByVal FilenameAndLocation_ToRead As String) As String(,)

        ' Cells are collected as [column, row] so that rows can be added with ReDim Preserve,
        ' which can only grow the last dimension. The result is transposed to [row, column] at the
        ' end. Nothing is returned if the file cannot be read.
        Dim MaximumLength1DimOfReturnedArray As Int64
        Dim IndexPointerForWalkingFile As Int64 = 0
        Dim FileContentAsAString As String
        Dim Param_CurrentIndexOfSource As Int64 = 0

        'this is a variable that stores a record of where if at all in a csv record a double quote mark has started
        'so that any ","'s inside a csv record going to a cell or "'s escaped as double "'s inside the cell are accounted for
        Dim InsideQuoteMarks As Boolean = False
        Dim FileStreamReader As StreamReader
        Dim AssignableArray(0, 0) As String
        Dim BackingArray2Dim(0, 0) As String
        Param_CurrentIndexOfSource = 0
        Dim Param_CurrentIndexOf1DimArray As Int64 = 0
        Dim ConstuctorVariable As String = ""
        Dim CurrentLineInArray As Int64 = 0

        'open the file or deal with any other errors
        Try
            FileStreamReader = File.OpenText(FilenameAndLocation_ToRead)
            FileContentAsAString = FileStreamReader.ReadToEnd
            FileStreamReader.Close()
        Catch
            'There is no File read in - so we cannot carry one with this sub - ie something in file must have messed up the file system
            'Show error to user
            MessageBox.Show("BELRAREX could not access the file with name: " & fnLastNameOfPath(FilenameAndLocation_ToRead) &
                "" & vbCrLf & vbCrLf &
                "This file might not exist or might be open in another application." & vbCrLf &
                "If another application has this file open close it and try again." & vbCrLf &
                "BELRAREX's inability to open this file may produce unexpected behaviour, once the situation has been resolved it is recomended that you restart BELRAREX",
                "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            'bail out of sub because was not att all functional
            Return Nothing
        End Try


        While IndexPointerForWalkingFile < FileContentAsAString.Length
            ' Every quote flips the state, so an escaped pair "" flips twice and leaves it
            ' unchanged. The quotes stay in the field text and are removed by fnFromCSVFriendly.
            If FileContentAsAString(CInt(IndexPointerForWalkingFile)) = Chr(&H22) Then  'Look for " <==> Chr(&H22) 
                InsideQuoteMarks = Not InsideQuoteMarks
            End If
            'special code to write to current cell when partial , like when a double quotemark is encountered or at end of record
            If FileContentAsAString(CInt(IndexPointerForWalkingFile)) = "," And InsideQuoteMarks = False Then
                AssignableArray = fnReDim2DArray(AssignableArray, MaximumLength1DimOfReturnedArray, CurrentLineInArray)
                AssignableArray(CInt(Param_CurrentIndexOfSource), CInt(CurrentLineInArray)) = fnFromCSVFriendly(ConstuctorVariable)
                Param_CurrentIndexOfSource += 1
                ' Holds the highest column index seen in any row and is used as the upper bound of
                ' the first dimension. Cells missing from shorter rows stay Nothing.
                If Param_CurrentIndexOfSource >= MaximumLength1DimOfReturnedArray Then MaximumLength1DimOfReturnedArray = Param_CurrentIndexOfSource
                ConstuctorVariable = ""
            ElseIf (FileContentAsAString(CInt(IndexPointerForWalkingFile)) = Chr(&HD) And InsideQuoteMarks = False) Or (FileContentAsAString(CInt(IndexPointerForWalkingFile)) = Chr(&HA) And InsideQuoteMarks = False) Then       'Look for cr <==> Chr(&HD) ... or lf <==> Chr(&HA) 
                ' An unquoted CR or LF ends the record, except an LF that directly follows a CR,
                ' so a CRLF pair counts as one break.
                If Not (FileContentAsAString(CInt(IndexPointerForWalkingFile)) = Chr(&HA) AndAlso IndexPointerForWalkingFile > 0 AndAlso FileContentAsAString(CInt(IndexPointerForWalkingFile - 1)) = Chr(&HD)) Then
                    AssignableArray = fnReDim2DArray(AssignableArray, MaximumLength1DimOfReturnedArray, CurrentLineInArray)
                    AssignableArray(CInt(Param_CurrentIndexOfSource), CInt(CurrentLineInArray)) = fnFromCSVFriendly(ConstuctorVariable)
                    CurrentLineInArray += 1
                End If
                Param_CurrentIndexOfSource = 0
                ConstuctorVariable = ""
            Else
                ConstuctorVariable &= FileContentAsAString(CInt(IndexPointerForWalkingFile))
            End If
            IndexPointerForWalkingFile += 1
        End While

        'need to do a last check to write out any outstanding records and write out last one if the file ends without a cr or if it ends in double quotes "
        AssignableArray = fnReDim2DArray(AssignableArray, MaximumLength1DimOfReturnedArray, CurrentLineInArray)
        ' Stores the last field. A file ending in CRLF has already advanced the row, so this adds
        ' a final row whose first cell is empty.
        AssignableArray(CInt(Param_CurrentIndexOfSource), CInt(CurrentLineInArray)) = fnFromCSVFriendly(ConstuctorVariable)
        ' Back to [row, column].
        AssignableArray = TransposeArray(AssignableArray)

        'Replace Null with empty sting in last record

        For CountDim1 As Integer = 0 To CInt(MaximumLength1DimOfReturnedArray)
            ' Only the last row gets empty strings; missing cells in earlier short rows stay
            ' Nothing.
            If AssignableArray(CInt(CurrentLineInArray), CountDim1) = Nothing Then AssignableArray(CInt(CurrentLineInArray), CountDim1) = ""
        Next

        Return AssignableArray
    End Function

    ''' <summary>
    ''' The bounds are upper indices, not lengths. The same array is returned if it already has that
    ''' size.
    ''' </summary>
    Private Function fnReDim2DArray(ByVal MultiDimArray(,) As String, ByVal UpperBoundVert As Int64, ByVal UpperBoundHoriz As Int64) As String(,)

        Dim LengthVertCurrentMultiDimArray As Int64 = MultiDimArray.GetLongLength(0)
        Dim LengthHorizCurrentMulitiDimArray As Int64 = MultiDimArray.GetLongLength(1)
        Dim TempMultiDimArray(,) As String
        Dim CountVertInsideSub As Int64 = 0
        Dim CountHorizInsideSub As Int64 = 0

        'Carry out checks of within the ReDim2DArray to make sure array has not already been ReDImd to the specified sizes if has then exit this sub
        If UpperBoundVert = LengthVertCurrentMultiDimArray - 1 And UpperBoundHoriz = LengthHorizCurrentMulitiDimArray - 1 Then
            Return MultiDimArray
        ElseIf UpperBoundVert = LengthVertCurrentMultiDimArray - 1 And UpperBoundHoriz = LengthHorizCurrentMulitiDimArray Then
            ' ReDim Preserve can only change the last dimension, so this path covers exactly one
            ' extra row in the second dimension.
            ReDim Preserve MultiDimArray(CInt(LengthVertCurrentMultiDimArray - 1), CInt(UpperBoundHoriz))
            Return MultiDimArray
        Else
            ReDim TempMultiDimArray(CInt(LengthVertCurrentMultiDimArray - 1), CInt(LengthHorizCurrentMulitiDimArray - 1))
            ' This assignment shares the old array and drops the one just allocated. The ReDim
            ' below then gives MultiDimArray a new array while TempMultiDimArray keeps the old
            ' cells.
            TempMultiDimArray = MultiDimArray
            ReDim MultiDimArray(CInt(UpperBoundVert), CInt(UpperBoundHoriz))

            While CountVertInsideSub < LengthVertCurrentMultiDimArray
                If CountHorizInsideSub < LengthHorizCurrentMulitiDimArray Then
                    MultiDimArray(CInt(CountVertInsideSub), CInt(CountHorizInsideSub)) = New String(CType(TempMultiDimArray(CInt(CountVertInsideSub), CInt(CountHorizInsideSub)), Char()))
                    CountHorizInsideSub += 1
                Else
                    CountVertInsideSub += 1
                    CountHorizInsideSub = 0
                End If
            End While
            Return MultiDimArray
        End If
    End Function

    'function to transpose an array which is one square in size
    Public Function TransposeArray(ByVal ThisArray As String(,)) As String(,)

        ' Works for any rectangle, not only squares: an m x n input gives n x m.
        Dim Dim1Length As Integer = ThisArray.GetLength(0)
        Dim Dim2Length As Integer = ThisArray.GetLength(1)
        Dim TranspozedArray As String(,) = (New String(Dim2Length - 1, Dim1Length - 1) {})

        For Count2 = 0 To Dim2Length - 1
            For Count1 = 0 To Dim1Length - 1
                TranspozedArray(Count2, Count1) = ThisArray(Count1, Count2)
            Next
        Next

        Return TranspozedArray
    End Function

    Private Function fnToCSVFriendly(ByVal field As String) As String

        Dim ReturnString As String = ""
        Dim CountPointer As Integer = 0

        ' Null or empty becomes two quote characters. Otherwise, e.g., ab"c becomes "ab""c".
        If Not String.IsNullOrEmpty(field) Then
            While CountPointer < field.Length
                'double up on the double quotes 
                If field(CountPointer) = Chr(&H22) Then
                    ReturnString &= Chr(&H22)
                    ReturnString &= Chr(&H22)
                Else
                    ReturnString &= field(CountPointer)
                End If
                CountPointer += 1
            End While
        End If
        ReturnString = ReturnString.PadLeft(ReturnString.Length + 1, Chr(&H22))
        ReturnString = ReturnString.PadRight(ReturnString.Length + 1, Chr(&H22))
        Return ReturnString
    End Function

    Private Function fnFromCSVFriendly(ByVal CSVfield As String) As String
        Dim ReturnString As String = ""
        Dim CountpointerVar As Int64 = 0
        Dim PlainQuotes As Boolean = True

        ' An empty field is returned as it is.
        If CSVfield = "" Then
            Return CSVfield
        Else
            'remove outer quotes
            If CSVfield.Length > 0 AndAlso CSVfield(CSVfield.Length - 1) = Chr(&H22) Then CSVfield = CSVfield.Substring(0, CSVfield.Length - 1)          '&H22 = " 
            ' Only one leading and one trailing quote are removed.
            If CSVfield.Length > 0 AndAlso CSVfield(0) = Chr(&H22) Then CSVfield = CSVfield.Substring(1)         '&H22 = " 

            If Not String.IsNullOrEmpty(CSVfield) Then
                ' Each remaining pair of quotes collapses to one, e.g. ab""c gives ab"c.
                While CountpointerVar < CSVfield.Length
                    If CSVfield(CInt(CountpointerVar)) = Chr(&H22) Then
                        If PlainQuotes Then                        'first quote in a pair, write it
                            ReturnString &= CSVfield(CInt(CountpointerVar))
                            PlainQuotes = False
                        Else
                            PlainQuotes = True                    ' second quote in a pair, pull it
                        End If
                    Else
                        ReturnString &= CSVfield(CInt(CountpointerVar))
                    End If
                    CountpointerVar += 1
                End While
            End If
            Return ReturnString
        End If
    End Function

End Module
