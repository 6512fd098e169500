' Part of the Office stand-in (Microsoft Office's programs): the file work its documents share: reading what
' the stand-in needs from a document's Open XML package (zip), as Office reads those parts when it loads a
' file, and writing a document under a new name.
Namespace Microsoft.Office.Core

    Friend Module DocumentFile

        ''' <summary>
        ''' True when the package holds the part, e.g. "ppt/vbaProject.bin" (the VBA project Office's
        ''' HasVBProject reports). A file that is not a zip package (.ppt, .xls, .doc) holds none.
        ''' </summary>
        Friend Function HasPart(file As String, partName As String) As Boolean
            Try
                Using archive = System.IO.Compression.ZipFile.OpenRead(file)
                    Return archive.GetEntry(partName) IsNot Nothing
                End Using
            Catch ex As System.IO.InvalidDataException
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The sheet names of a workbook package in workbook order (xl/workbook.xml, sheets/sheet/@name);
        ''' none for a file that is not a zip package.
        ''' </summary>
        Friend Function SheetNames(file As String) As List(Of String)
            Dim names As New List(Of String)
            Try
                Using archive = System.IO.Compression.ZipFile.OpenRead(file)
                    Dim entry = archive.GetEntry("xl/workbook.xml")
                    If entry Is Nothing Then Return names
                    Using stream = entry.Open()
                        Dim workbook = System.Xml.Linq.XDocument.Load(stream)
                        For Each sheet In workbook.Descendants().Where(Function(e) e.Name.LocalName = "sheet")
                            names.Add(CStr(sheet.Attribute("name")))
                        Next
                    End Using
                End Using
            Catch ex As System.IO.InvalidDataException
                Return names
            End Try
            Return names
        End Function

        ''' <summary>
        ''' The error Office raises for VBProject while access to the VBA project object model is not
        ''' trusted; the stand-in always raises it, having no VBA engine.
        ''' </summary>
        Friend Function VBProjectNotTrusted() As Exception
            Return New System.Runtime.InteropServices.COMException("Programmatic access to Visual Basic Project is not trusted.", &H800A03EC)
        End Function

        ''' <summary>
        ''' Writes a copy of the file under a new name (replacing a file of that name) and returns its full
        ''' path; saving under the file's own name leaves it as it is.
        ''' </summary>
        Friend Function CopyAs(file As String, newName As String) As String
            Dim target = System.IO.Path.GetFullPath(newName)
            If Not String.Equals(target, file, StringComparison.Ordinal) Then
                System.IO.File.Copy(file, target, True)
            End If
            Return target
        End Function

    End Module

End Namespace
