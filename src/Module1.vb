''' <summary>
''' Shows pocket-device file dialogs to pick a delimited text file to open or save, returning its
''' path or an empty string on cancel. Also holds public header arrays, a header count and a
''' conversion flag.
''' </summary>
Module Module1

    Public headercount As Integer
    Public header() As String
    Public tmp_header() As String

    Public DataConv_Flg As Boolean
    Public Const MyPath As String = "Program Files\PocketDB410"

    Public Function OpenFileName() As String
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = "\My Documents"
        ofd.Filter = "カンマ区切りテキスト (*.csv)|*.csv|" & _
        "タブ区切りテキスト (*.txt)|*.txt|"& _
        "All files (*.*)|*.*"
        ofd.FilterIndex = 1

        If ofd.ShowDialog() = DialogResult.OK Then
            Return ofd.FileName
        Else
            ' An empty string marks cancellation, so callers must check for it before using the
            ' result as a path.
            Return ""
        End If

    End Function

    Public Function SaveFileName(ByVal extflag As Boolean) As String
        Dim ofd As New SaveFileDialog
        ofd.InitialDirectory = "\PDBdata"
        ofd.Filter = "カンマ区切りテキスト (*.csv)|*.csv|" & _
        "タブ区切りテキスト (*.txt)|*.txt|" & _
        "All files (*.*)|*.*"

        ' VB converts True to -1, so extflag True gives 1 - (-1) = 2, the tab-separated .txt
        ' filter, and False gives 1, the .csv filter.
        ofd.FilterIndex = 1 - extflag

        If ofd.ShowDialog() = DialogResult.OK Then
            Return ofd.FileName
        Else
            Return ""
        End If

    End Function
End Module
