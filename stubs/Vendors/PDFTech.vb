' Stands in for the PDFTech PDF library (PDFTech.PDFDocument, its pages and its AcroForm text
' fields) as FormDataGenerator calls it. The PDF work is handed on to iTextSharp.LGPLv2.Core.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace PDFTech

    Public Enum BorderStyle
        BorderStyleSolid
        BorderStyleNone
    End Enum

    ''' <summary>A form field of a loaded PDF file.</summary>
    Public Class PDFControl
        Private ReadOnly _name As String

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

    ''' <summary>A text field. Text and BorderStyle are written into the file by Save.</summary>
    Public Class PDFEdit
        Inherits PDFControl

        Public Property Text As String
        Public Property BorderStyle As PDFTech.BorderStyle

        Friend Sub New(ByVal name As String, ByVal text As String, ByVal border As PDFTech.BorderStyle)
            MyBase.New(name)
            Me.Text = text
            Me.BorderStyle = border
        End Sub
    End Class

    ''' <summary>The fields of all loaded files, in file order.</summary>
    Public Class PDFFields
        Friend ReadOnly Items As New List(Of PDFControl)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As PDFControl
            Get
                Return Items(index)
            End Get
        End Property

        ''' <summary>The first field of that name, or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As PDFControl
            Get
                Return Items.Find(Function(f) f.Name = name)
            End Get
        End Property
    End Class

    Public Class PDFAcroForm
        Public ReadOnly Property Fields As New PDFFields
        ''' <summary>When set, Save turns the fields into page content.</summary>
        Public Property FlattenFormFields As Boolean
    End Class

    ''' <summary>A page: page Number of a loaded file, or a blank page when Source is Nothing.</summary>
    Public Class PDFPage
        Friend Source As LoadedPdf
        Friend Number As Integer = 1
    End Class

    Public Class PDFPages
        Friend ReadOnly Items As New List(Of PDFPage)
        Friend Owner As PDFDocument

        Public Sub Delete(ByVal page As PDFPage)
            Items.Remove(page)
            If Owner.Current Is page Then Owner.Current = If(Items.Count > 0, Items(Items.Count - 1), Nothing)
        End Sub
    End Class

    ''' <summary>A loaded file: its bytes, its fields, and its filled bytes while saving.</summary>
    Friend Class LoadedPdf
        Public Bytes As Byte()
        Public Fields As New List(Of PDFControl)
        Public Filled As PdfReader
    End Class

    ''' <summary>A document that Save writes to the file named in New. It starts with one blank page.</summary>
    Public Class PDFDocument
        Public Shared Property License As String

        Private ReadOnly _fileName As String
        Private ReadOnly _sources As New List(Of LoadedPdf)

        Public ReadOnly Property Pages As New PDFPages
        Public ReadOnly Property AcroForm As New PDFAcroForm
        Friend Current As PDFPage

        Public ReadOnly Property CurrentPage As PDFPage
            Get
                Return Current
            End Get
        End Property

        Public Sub New(ByVal fileName As String)
            _fileName = fileName
            Pages.Owner = Me
            Current = New PDFPage
            Pages.Items.Add(Current)
        End Sub

        ''' <summary>Appends the pages of a PDF file, with its form fields. The file is read now.</summary>
        Public Sub LoadPdf(ByVal fileName As String)
            Dim src As New LoadedPdf With {.Bytes = File.ReadAllBytes(fileName)}
            Dim reader As New PdfReader(src.Bytes)
            Dim form As AcroFields = reader.AcroFields
            For Each name As String In form.Fields.Keys
                Dim field As PDFControl
                If form.GetFieldType(name) = AcroFields.FIELD_TYPE_TEXT Then
                    Dim mk As PdfDictionary = form.GetFieldItem(name).GetMerged(0).GetAsDict(PdfName.Mk)
                    Dim hasBorder As Boolean = mk IsNot Nothing AndAlso mk.Get(PdfName.Bc) IsNot Nothing
                    field = New PDFEdit(name, form.GetField(name), If(hasBorder, BorderStyle.BorderStyleSolid, BorderStyle.BorderStyleNone))
                Else
                    field = New PDFControl(name)
                End If
                src.Fields.Add(field)
                AcroForm.Fields.Items.Add(field)
            Next
            For n As Integer = 1 To reader.NumberOfPages
                Current = New PDFPage With {.Source = src, .Number = n}
                Pages.Items.Add(Current)
            Next
            reader.Close()
            _sources.Add(src)
        End Sub

        ''' <summary>Writes the pages, in order, with the field values set and flattened if asked.</summary>
        Public Sub Save()
            For Each src As LoadedPdf In _sources
                src.Filled = New PdfReader(Fill(src))
                ' PdfCopy keeps no form; a catalog AcroForm left here would be written as a dangling reference.
                src.Filled.Catalog.Remove(PdfName.AcroForm)
            Next
            Dim blank As PdfReader = Nothing
            Using ms As New MemoryStream()
                Dim doc As New Document()
                Dim copy As New PdfCopy(doc, ms)
                doc.Open()
                For Each page As PDFPage In Pages.Items
                    Dim reader As PdfReader
                    If page.Source Is Nothing Then
                        If blank Is Nothing Then blank = New PdfReader(BlankPage())
                        reader = blank
                    Else
                        reader = page.Source.Filled
                    End If
                    copy.AddPage(copy.GetImportedPage(reader, page.Number))
                Next
                doc.Close()
                File.WriteAllBytes(_fileName, ms.ToArray())
            End Using
            For Each src As LoadedPdf In _sources
                src.Filled.Close()
                src.Filled = Nothing
            Next
        End Sub

        Private Function Fill(ByVal src As LoadedPdf) As Byte()
            Using ms As New MemoryStream()
                Dim stamper As New PdfStamper(New PdfReader(src.Bytes), ms)
                Dim form As AcroFields = stamper.AcroFields
                Dim noColor As Object = Nothing
                For Each edit As PDFEdit In src.Fields.OfType(Of PDFEdit)()
                    If edit.BorderStyle = BorderStyle.BorderStyleNone Then form.SetFieldProperty(edit.Name, "bordercolor", noColor, Nothing)
                    form.SetField(edit.Name, If(edit.Text, ""))
                Next
                stamper.FormFlattening = AcroForm.FlattenFormFields
                stamper.Close()
                Return ms.ToArray()
            End Using
        End Function

        Private Shared Function BlankPage() As Byte()
            Using ms As New MemoryStream()
                Dim doc As New Document(PageSize.Letter)
                Dim writer As PdfWriter = PdfWriter.GetInstance(doc, ms)
                doc.Open()
                writer.PageEmpty = False
                doc.Close()
                Return ms.ToArray()
            End Using
        End Function
    End Class

End Namespace
