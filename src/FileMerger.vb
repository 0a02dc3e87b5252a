' Inserts one text file's lines into another's at a given line and writes the merged lines to a
' new file, with StringParse loading each input into a list for Main to splice.
Imports System
Imports System.IO
Imports System.Collections

Module FileMerger

    'Usage - FileMerger.exe FromFilePath IntoFilePath LineNumber NewFilePath

    Sub Main(ByVal Args As String())

        Try

            If (Args.Length < 4) Then

                Console.WriteLine("FileMerger.exe FromFilePath IntoFilePath LineNumber NewFilePath")

            Else

                Dim FromFilePath As String = Args(0)
                Dim IntoFilePath As String = Args(1)
                ' A non-numeric argument throws here and is printed by the Catch below.
                Dim Linenumber As Integer = CInt(Args(2))
                Dim NewFilePath As String = Args(3)
                Dim FileContents As ArrayList = New ArrayList()
                StringParse(FromFilePath, FileContents)
                Dim IntoContents As ArrayList = New ArrayList()
                StringParse(IntoFilePath, IntoContents)

                ' A negative value replaces a line: -3 removes index 2, and the inserts then begin
                ' at index 2. A positive value is a zero-based index, so 0 inserts at the top.
                If Linenumber < 0 Then
                    Linenumber = Math.Abs(Linenumber) - 1
                    IntoContents.RemoveAt(Linenumber)
                End If

                Dim i, j As Integer
                For i = 0 To FileContents.Count - 1

                    ' Offsetting by i keeps the inserted lines in their source order.
                    IntoContents.Insert(Linenumber + i, FileContents(i))

                Next

                Dim sw As StreamWriter = New StreamWriter(NewFilePath)

                For j = 0 To IntoContents.Count - 1

                    sw.WriteLine(IntoContents(j))

                Next

                sw.Flush()
                sw.Close()

                Console.WriteLine("Files Merged.")

            End If

        Catch e As Exception

            Console.WriteLine(e)

        End Try

    End Sub

    Private Sub StringParse(ByVal FilePath As String, ByVal StrContents As ArrayList)

        Dim sr As StreamReader = New StreamReader(FilePath)

        ' Peek returns -1 at end of stream, ending the loop.
        While sr.Peek() <> -1

            StrContents.Add(sr.ReadLine())

        End While

        sr.Close()

    End Sub

End Module
