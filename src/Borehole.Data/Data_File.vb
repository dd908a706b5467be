Imports System.Globalization
Imports System.IO

''' <summary>
''' Reads the comma-separated files of the data folder beside the program. The first row is the
''' header; fields hold no commas. Numbers are in the invariant culture.
''' </summary>
Friend Module Data_File

    Friend ReadOnly Property Folder() As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        End Get
    End Property

    Friend Function Read_Rows(ByVal file_name As String) As List(Of String())
        Dim rows As New List(Of String())
        For Each line As String In File.ReadAllLines(Path.Combine(Folder, file_name)).Skip(1)
            If line.Trim() <> String.Empty Then rows.Add(line.Split(","c).Select(Function(f) f.Trim()).ToArray())
        Next
        Return rows
    End Function

    Friend Function To_Single(ByVal text As String) As Single
        Return Single.Parse(text, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads a name,colour,image file into the two tables; an empty column adds nothing.
    ''' </summary>
    Friend Sub Read_Images(ByVal file_name As String, ByVal colors As Dictionary(Of String, Color), ByVal images As Dictionary(Of String, Image))
        For Each row As String() In Read_Rows(file_name)
            If row(1) <> String.Empty Then colors(row(0)) = ColorTranslator.FromHtml(row(1))
            If row(2) <> String.Empty Then images(row(0)) = Image.FromFile(Path.Combine(Folder, "images", row(2)))
        Next
    End Sub

End Module
