' Drives Form1 as a user does: a shown form, its controls by name, PerformClick on its buttons.
Public Class Form1Tests
    Implements IDisposable

    ' Two chromosomes, three samples, phased and unphased calls, a multi-allelic ALT and FORMAT
    ' fields after the genotype; a space stands for a tab.
    Private Const Calls As String =
"##fileformat=VCFv4.2
##source=test
#CHROM POS ID REF ALT QUAL FILTER INFO FORMAT S1 S2 S3
1 100 rs1 A G,T 50 PASS . GT:DP 0/1:35 1|2 0/0:10
1 200 rs2 C T 50 PASS . GT 0|0 1/1 0/1
2 50 rs3 G A,C 50 PASS . GT 0/2 0/0 2|1"

    ''' <summary>
    ''' Each test gets a fresh instance of this class, so every test has its own empty temp folder,
    ''' and the file checks can count on seeing only that test's files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly vcf As String = Path.Combine(folder, "calls.vcf")
    Private ReadOnly form As New Form1()

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Showing the form makes its buttons visible, which Button.PerformClick needs before it
        ' will raise Click.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        ' The recursive delete also removes the VCF and any RDF output the test wrote.
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Returns Object, so members such as Text, Checked and PerformClick are reached through late
    ''' binding without casts.
    ''' </summary>
    Private Function Control(name As String) As Object
        Return form.Controls(name)
    End Function

    ' Enters the path and clicks Convert; a timer closes every message box and counts them.
    Private Function ConvertPath(path As String) As Integer
        Control("txtVCF").Text = path
        Dim closed As New List(Of Form)
        ' This is a WinForms timer, so its ticks run on the UI thread while the click is still
        ' blocked in a modal loop.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                        ' A form that is still open on the next tick after Close is already in the
                        ' list, so it is counted only once.
                        If open IsNot form AndAlso Not closed.Contains(open) Then
                            closed.Add(open)
                            open.Close()
                        End If
                    Next
                End Sub
            closer.Start()
            Control("butConvert").PerformClick()
        End Using
        Return closed.Count
    End Function

    Private Function ConvertCalls(text As String) As Integer
        ' Every space becomes a tab, including any space inside a field value.
        File.WriteAllText(vcf, text.Replace(" ", vbTab))
        Return ConvertPath(vcf)
    End Function

    ' Checks calls_<output>.rdf for Calls: the four head lines, then samples S1, S2 and S3, each
    ' with its sequence.
    Private Sub AssertRdf(output As String, ParamArray sequences As String())
        ' Sample i adds the header ">i;1;Si;;;" followed by its sequence, for example ">1;1;S1;;;"
        ' then "101".
        Dim lines As New List(Of String) From {"  ;2.0", "CHR1_100;CHR1_200;CHR2_50;", "1;2;3;", "10;10;10;"}
        For i As Integer = 1 To sequences.Length
            lines.Add(">" & i & ";1;S" & i & ";;;")
            lines.Add(sequences(i - 1))
        Next
        ' Every line, including the last one, must end with Environment.NewLine.
        Assert.Equal(String.Join(Environment.NewLine, lines) & Environment.NewLine,
                     File.ReadAllText(Path.Combine(folder, "calls_" & output & ".rdf")))
    End Sub

    <Fact>
    Public Sub ConvertsToBinaryAndMultistateRdf()
        Control("chkRDFmultistate").Checked = True

        Assert.Equal(1, ConvertCalls(Calls))

        ' Binary gives 1 for any non-zero allele. For S1, 0/1, 0|0 and 0/2 give "101". In
        ' multistate, the first non-zero allele picks its ALT base, so S3's 2|1 gives C.
        AssertRdf("binary", "101", "110", "011")
        AssertRdf("multistate", "GCC", "GTG", "ATC")
    End Sub

    <Fact>
    Public Sub WritesOnlyTheTickedOutput()
        ' The other tests expect binary output without ticking this box, so it starts checked.
        Control("chkRDFbinary").Checked = False
        Control("chkRDFmultistate").Checked = True

        ConvertCalls(Calls)

        Assert.True(File.Exists(Path.Combine(folder, "calls_multistate.rdf")))
        Assert.False(File.Exists(Path.Combine(folder, "calls_binary.rdf")))
    End Sub

    <Fact>
    Public Sub ConvertNeedsAPathAndAnOutput()
        Dim convertButton = Control("butConvert")
        Assert.False(convertButton.Enabled)
        Control("txtVCF").Text = vcf
        Assert.True(convertButton.Enabled)
        Control("chkRDFbinary").Checked = False
        Assert.False(convertButton.Enabled)
        Control("chkRDFmultistate").Checked = True
        Assert.True(convertButton.Enabled)

        ConvertCalls(Calls)

        ' After a conversion the form clears the path, which disables Convert again.
        Assert.Equal("", Control("txtVCF").Text)
        Assert.False(convertButton.Enabled)
    End Sub

    <Fact>
    Public Sub AMissingFileIsReportedAndNothingWritten()
        ' Two windows are expected, and the folder stays empty because no VCF was written.
        Assert.Equal(2, ConvertPath(Path.Combine(folder, "missing.vcf")))
        Assert.Empty(Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub ConvertsMissingAndHaploidCalls()
        Control("chkRDFmultistate").Checked = True

        ' S3's call at 100 becomes missing, shown as "?" and "N". S1's call at 200 becomes a
        ' haploid "0" and still reads as reference.
        Assert.Equal(1, ConvertCalls(Calls.Replace("0/0:10", "./.").Replace("0|0", "0")))

        AssertRdf("binary", "101", "110", "?11")
        AssertRdf("multistate", "GCC", "GTG", "NTC")
    End Sub

    <Fact>
    Public Sub ASampleNamedTwiceIsReportedAndTheFormStaysUsable()
        ' Renaming S2 to S1 gives a duplicate sample, which produces one window and no RDF output.
        Assert.Equal(1, ConvertCalls(Calls.Replace("S2 S3", "S1 S3")))
        Assert.Empty(Directory.GetFiles(folder, "*.rdf"))
        Assert.Equal("", Control("txtVCF").Text)
        Assert.False(Control("butConvert").Enabled)
        Assert.True(Control("butBrowse").Enabled)
    End Sub

    <Fact>
    Public Sub ParseDelimitedFileSplitsRowsOnTabs()
        ' The file has LF line endings and a trailing newline, and the test expects exactly two
        ' rows, so the final newline adds no empty row.
        File.WriteAllText(vcf, "#CHROM" & vbTab & "POS" & vbLf & "1" & vbTab & "100" & vbLf)

        Dim rows = Form1.ParseDelimitedFile(vcf, vbTab)

        Assert.Equal({"#CHROM", "POS"}, rows(0))
        Assert.Equal({"1", "100"}, rows(1))
        Assert.Equal(2, rows.Count)
    End Sub

End Class
