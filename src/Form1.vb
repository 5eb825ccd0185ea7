' Converts a tab-delimited VCF file chosen on the form into one or two RDF text files, a binary
' one and a multi-state one, depending on which boxes are checked. The Convert click clears the
' shared fields, then runs import, header scan, row parsing and writing in that order, and stops
' at the first step that returns False. Each step shows its own message box when it fails. The
' header scan fills HeaderColumns and creates an empty sequence for each sample column. Row
' parsing then adds one character per data row to each sequence and builds the semicolon-separated
' mutation name, ID and weight lists that both outputs share.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Public Class Form1

    ''' <summary>
    ''' Rows of the imported file, each split on tabs after the line is trimmed; ImportTextFile
    ''' replaces this list through its ByRef parameter.
    ''' </summary>
    Dim ImportVCFFile As New List(Of String())
    ''' <summary>
    ''' Header names of the #CHROM row in column order, so ParseVCFData can find what a data cell
    ''' means from its column index.
    ''' </summary>
    Dim HeaderColumns As New List(Of String)
    ''' <summary>
    ''' Maps each sample name to its binary character string, one character per data row; the
    ''' multi-state dictionary below has the same keys.
    ''' </summary>
    Dim seqDictBinary As New Dictionary(Of String, String)
    Dim seqDictMultiState As New Dictionary(Of String, String)
    ''' <summary>
    ''' These three strings each grow by one semicolon-terminated entry per data row, e.g.
    ''' "CHR1_100;", "1;" and "10;", and are written unchanged as header lines of both RDF files.
    ''' </summary>
    Dim mutationString As String = ""
    Dim mutationIDString As String = ""
    Dim mutationWeightString As String = ""
    ''' <summary>
    ''' Index of the first row after the #CHROM header; ParseVCFData starts reading there.
    ''' </summary>
    Dim dataLine As Integer = 0

    ''' <summary>
    ''' Convert is enabled only when the path is not blank and at least one output format is
    ''' checked; the three change handlers at the end call this.
    ''' </summary>
    Private Sub convertCheck()

        Dim b As Boolean = True
        If String.IsNullOrEmpty(txtVCF.Text.Trim) Then b = False
        If Not chkRDFbinary.Checked And Not chkRDFmultistate.Checked Then b = False
        Me.butConvert.Enabled = b

    End Sub

    Private Sub SetButtons(ByVal ButtonEnabled As Boolean)

        Application.DoEvents()
        Me.butConvert.Enabled = ButtonEnabled
        Me.butBrowse.Enabled = ButtonEnabled
        Me.txtVCF.Enabled = ButtonEnabled

        Me.chkRDFmultistate.Enabled = ButtonEnabled
        Me.chkRDFbinary.Enabled = ButtonEnabled

    End Sub

    Private Sub butConvert_Click(sender As Object, e As EventArgs) Handles butConvert.Click

        If Not FileExists(txtVCF) Then
            MsgBox("VCF file does not exists.", vbExclamation, Nothing)
            Exit Sub
        End If

        ' Results of a previous run are cleared so that sequences and mutation lists don't carry
        ' over into the next files.
        ImportVCFFile.Clear()
        seqDictBinary.Clear()
        seqDictMultiState.Clear()
        mutationString = ""
        mutationIDString = ""
        mutationWeightString = ""
        Me.Cursor = Cursors.WaitCursor
        SetButtons(False)

        ' AndAlso stops at the first step that returns False; that step has already shown its own
        ' message, so nothing more is reported here.
        If ImportTextFile(txtVCF, ImportVCFFile) AndAlso CheckHeaders() AndAlso ParseVCFData() Then
            If WriteRDF(txtVCF) Then MsgBox("RDF conversion completed.", vbInformation, Nothing)
        End If

        Me.Cursor = Cursors.Default
        SetButtons(True)
        ' Clearing the path after SetButtons(True) raises TextChanged, and convertCheck then
        ' disables Convert again until a new file is chosen.
        txtVCF.Text = ""
        txtVCF.Focus()

    End Sub

    ''' <summary>
    ''' Finds the first row whose first cell is #chrom in any letter case and stores the index of
    ''' the next row in dataLine. Each column that is not a fixed VCF column becomes a sample with
    ''' empty sequences. Returns True even when no such row exists.
    ''' </summary>
    Private Function CheckHeaders() As Boolean

        Dim Results As Boolean = False
        Dim colHeader As String = ""

        'Individual columns
        HeaderColumns.Clear()

        For row As Integer = 0 To ImportVCFFile.Count - 1
            If ImportVCFFile(row)(0).ToLower = "#chrom" Then
                dataLine = row + 1
                For column As Integer = 0 To ImportVCFFile(row).Length - 1
                    colHeader = ImportVCFFile(row)(column)
                    If colHeader = "#CHROM" Then colHeader = "CHROM"
                    ' Only a header that is one of these words is kept as a fixed column and gets no
                    ' sequence.
                    If "CHROM POS ID REF ALT QUAL FILTER INFO FORMAT".Split(" ").Contains(colHeader) Then
                        HeaderColumns.Add(colHeader)
                    Else
                        HeaderColumns.Add(colHeader)
                        ' A repeated sample name makes Dictionary.Add throw; the message is shown
                        ' and Exit Function returns False, because the return value is never set
                        ' on that path.
                        Try
                            seqDictBinary.Add(colHeader, "")
                            seqDictMultiState.Add(colHeader, "")
                        Catch ex As Exception
                            MsgBox("Error:" & vbNewLine & ex.Message)
                            Exit Function
                        End Try
                    End If
                Next
                ' Only the first header row is used.
                Exit For
            End If
        Next
        Results = True
        Return Results

    End Function

    ''' <summary>
    ''' Walks every data row and reads each cell according to its header. CHROM and POS build the
    ''' row's mutation name, REF and ALT keep the alleles, and each sample cell adds one character
    ''' to both of that sample's sequences. CHROM must come before POS because POS appends to the
    ''' name that CHROM starts.
    ''' </summary>
    Private Function ParseVCFData() As Boolean

        Dim Results As Boolean = False

        Dim Alt As String()
        Dim mutation As String = ""
        Dim mutationID As Integer = 0
        ' Every mutation gets this same weight.
        Dim mutationWeight As String = "10;"
        Dim currentRef As String = ""
        Dim currentHeader As String = ""
        Dim sample As String()
        Dim seqPosCode As String = ""

        For row As Integer = dataLine To ImportVCFFile.Count - 1

            mutation = ""
            currentRef = ""

            For column As Integer = 0 To ImportVCFFile(row).Length - 1

                Try

                    ' A data row with more cells than HeaderColumns makes this index fail; the
                    ' catch below shows the error and returns False.
                    Select Case HeaderColumns(column).Trim
                        Case "CHROM"
                            ' CHROM starts the name afresh and POS completes it, e.g. CHROM "1"
                            ' and POS "100" give "CHR1_100;".
                            mutation = "CHR" & ImportVCFFile(row)(column).Trim

                        Case "POS"
                            mutation = mutation & "_" & ImportVCFFile(row)(column).Trim & ";"

                        Case "REF"
                            currentRef = ImportVCFFile(row)(column).Trim

                        Case "ALT"
                            ' ALT is kept for the sample columns that follow it in the same row.
                            Alt = ImportVCFFile(row)(column).Trim.Split(",")

                        Case Else
                            currentHeader = HeaderColumns(column).Trim
                            ' Fixed columns other than CHROM, POS, REF and ALT are skipped.
                            If Not "ID QUAL FILTER INFO FORMAT".Split(" ").Contains(currentHeader) Then
                                ' Only the genotype before the first colon is used, e.g.
                                ' "0/1:35:99" gives "0/1"; a missing allele at either end is
                                ' dropped, e.g. "./1" gives "1", and "./." gives "".
                                seqPosCode = ImportVCFFile(row)(column).Trim.Split(":")(0).Trim("."c, "/"c, "|"c)
                                If seqPosCode = "" Then
                                    ' A call with no allele is written as missing data.
                                    seqDictBinary(currentHeader) = seqDictBinary(currentHeader) & "?"
                                    seqDictMultiState(currentHeader) = seqDictMultiState(currentHeader) & "N"
                                ElseIf seqPosCode = "0/0" Or seqPosCode = "0|0" Or seqPosCode = "0" Then
                                    seqDictBinary(currentHeader) = seqDictBinary(currentHeader) & "0"
                                    seqDictMultiState(currentHeader) = seqDictMultiState(currentHeader) & currentRef
                                Else
                                    seqDictBinary(currentHeader) = seqDictBinary(currentHeader) & "1"
                                    ' A phased call uses "|" and an unphased call uses "/" between
                                    ' its alleles.
                                    If seqPosCode.Contains("|") Then
                                        sample = seqPosCode.Split("|")
                                    Else
                                        sample = seqPosCode.Split("/")
                                    End If
                                    ' When the first allele is the reference, the second allele
                                    ' picks the ALT base; otherwise the first one does. For
                                    ' example, "1/2" with ALT "T,G" gives "T", and a lone allele
                                    ' "2" gives "G". The allele text is converted to a number
                                    ' implicitly, so a non-number or an index past the end of ALT
                                    ' throws and is caught below.
                                    If sample(0) = "0" Then
                                        ' The allele number picks from ALT counting from 1, e.g.
                                        ' GT "0/2" with ALT "T,G" gives Alt(1) = "G".
                                        seqDictMultiState(currentHeader) = seqDictMultiState(currentHeader) & Alt(sample(1) - 1)
                                    Else
                                        seqDictMultiState(currentHeader) = seqDictMultiState(currentHeader) & Alt(sample(0) - 1)
                                    End If
                                End If
                            End If

                    End Select

                Catch ex As Exception
                    ' Exit Function returns False because Results is never returned on this path.
                    MsgBox("Error:" & vbNewLine & ex.Message)
                    Exit Function
                End Try

            Next

            ' IDs run from 1 in row order and match the position of each row's character in every
            ' sequence.
            mutationID += 1
            mutationIDString &= mutationID & ";"

            mutationString &= mutation
            mutationWeightString &= mutationWeight

        Next

        Results = True
        Return Results

    End Function

    ''' <summary>
    ''' Writes one file per checked format beside the input, named from its path without the
    ''' extension plus _binary.rdf or _multistate.rdf. Both files share the same four header lines
    ''' and differ only in which dictionary supplies the sequences.
    ''' </summary>
    Private Function WriteRDF(ByRef txt As TextBox) As Boolean

        Dim Fileparts() As String = txt.Text.Trim.Split(".")
        Dim FileName As String = ""
        Dim sequenceID As Integer = 0

        ' Everything after the last dot is dropped, e.g. "C:\data\run.v1.vcf" gives
        ' "C:\data\run.v1"; a file name with no dot is kept whole.
        For i As Integer = 0 To Fileparts.Length - 2
            FileName &= "." & Fileparts(i)
        Next
        ' Checking only the file name stops a dot in a folder name from being taken as an
        ' extension: "C:\v1.2\run" would otherwise become "C:\v1".
        FileName = If(Path.GetFileName(txt.Text.Trim).Contains("."), FileName.Substring(1), txt.Text.Trim)

        Try
            Dim sb As New System.Text.StringBuilder
            If chkRDFbinary.Checked = True Then

                sequenceID = 0
                ' The builder is reused, so it is emptied before each file is built.
                sb.Length = 0
                sb.AppendLine("  ;2.0")
                sb.AppendLine(mutationString)
                sb.AppendLine(mutationIDString)
                sb.AppendLine(mutationWeightString)
                For Each sampleName In seqDictBinary.Keys
                    sequenceID += 1
                    ' Each sample gets a record line with its running number, 1, its name and
                    ' empty trailing fields, followed by its sequence line.
                    sb.AppendLine(">" & sequenceID & ";1;" & sampleName & ";;;")
                    sb.AppendLine(seqDictBinary(sampleName))
                Next
                System.IO.File.WriteAllText(FileName & "_" & "binary" & ".rdf", sb.ToString)

            End If

            If chkRDFmultistate.Checked = True Then

                sequenceID = 0
                sb.Length = 0
                sb.AppendLine("  ;2.0")
                sb.AppendLine(mutationString)
                sb.AppendLine(mutationIDString)
                sb.AppendLine(mutationWeightString)
                For Each sampleName In seqDictMultiState.Keys
                    sequenceID += 1
                    sb.AppendLine(">" & sequenceID & ";1;" & sampleName & ";;;")
                    sb.AppendLine(seqDictMultiState(sampleName))
                Next
                System.IO.File.WriteAllText(FileName & "_" & "multistate" & ".rdf", sb.ToString)

            End If

        Catch ex As Exception
            ' If the second file fails, the first one stays written; Exit Function returns False.
            MsgBox("Cannot write RDF file:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            Exit Function
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Shows its own warning and focuses the box when the trimmed path names no existing file.
    ''' </summary>
    Private Function FileExists(ByRef txt As TextBox) As Boolean

        Dim Result As Boolean
        If File.Exists(txt.Text.Trim) = True Then
            Result = True
        Else
            MsgBox("The specified file does not exist.", vbExclamation, Nothing)
            txt.Focus()
            Result = False
        End If
        Return Result

    End Function

    Private Function ImportTextFile(ByRef txt As TextBox, ByRef ImportFile As List(Of String())) As Boolean

        Dim Result As Boolean = False

        ' Clearing first leaves the list empty when parsing fails; on success, the ByRef parameter
        ' is replaced by the parsed list.
        ImportFile.Clear()
        Try
            ImportFile = ParseDelimitedFile(txt.Text.Trim, vbTab)
        Catch ex As Exception
            MsgBox("Cannot parse file:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Nothing)
            Exit Function
        End Try
        Result = True
        Return Result

    End Function

    ''' <summary>
    ''' Reads the file one line at a time through TextFieldParser and splits each trimmed line on
    ''' the delimiter itself. Quoted fields get no special handling, and trimming drops empty cells
    ''' at either end of a line. Any read error empties the result, disposes the parser and is
    ''' thrown again as a new Exception with the same message.
    ''' </summary>
    Public Shared Function ParseDelimitedFile(Path As String,
                                              Delimiter As String) As List(Of String())
        Dim Result As New List(Of String())
        Dim errString As String = ""
        Dim parser As TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(Path,
                                                                                    New String() {Delimiter})
        Dim currentLine As String = ""

        While Not parser.EndOfData
            Try
                currentLine = parser.ReadLine.Trim
                Result.Add(currentLine.Split(Delimiter))
            Catch ex As Exception
                errString = ex.Message
                Result.Clear()
                Exit While
            End Try
        End While

        parser.Dispose()
        ParseDelimitedFile = Result

        If Not errString = "" Then
            Throw New Exception(errString)
        End If

    End Function

    Private Sub butBrowse_Click(sender As Object, e As EventArgs) Handles butBrowse.Click

        ' Only an OK result replaces the path; the TextChanged that follows runs convertCheck
        ' again.
        If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtVCF.Text = Me.OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub chkRDFbinary_CheckedChanged(sender As Object, e As EventArgs) Handles chkRDFbinary.CheckedChanged
        convertCheck()
    End Sub

    Private Sub chkRDFmultistate_CheckedChanged(sender As Object, e As EventArgs) Handles chkRDFmultistate.CheckedChanged
        convertCheck()
    End Sub

    Private Sub txtVCF_TextChanged(sender As Object, e As EventArgs) Handles txtVCF.TextChanged
        convertCheck()
    End Sub

End Class
