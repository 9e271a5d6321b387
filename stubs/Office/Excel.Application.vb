' Stand-in for Excel's object model, for running the program without Excel.
' The application, its workbooks and their files, sheets and windows.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports ExcelStandIn

Namespace Microsoft.Office.Interop.Excel

    Public Delegate Sub AppEvents_WorkbookBeforeCloseEventHandler(Wb As Workbook, ByRef Cancel As Boolean)

    Public Class _Application
        Public Property DisplayAlerts As Boolean = True
        Public Property EnableAutoComplete As Boolean = True
        Public Property ErrorCheckingOptions As New ErrorCheckingOptions
        ''' <summary>
        ''' Here it can be set and stays 0 until it is set; in Excel it is read-only and gives the
        ''' handle of the main window.
        ''' </summary>
        Public Property Hwnd As Integer
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks(Me)

        Public Event WorkbookBeforeClose As AppEvents_WorkbookBeforeCloseEventHandler

        ''' <summary>The last opened workbook still open.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                ' Here the workbook added last to Workbooks, with no notion of which window is
                ' active; Excel gives the workbook of the active window.
                Return If(Workbooks.Count = 0, Nothing, Workbooks(Workbooks.Count))
            End Get
        End Property

        Public Function CentimetersToPoints(Centimeters As Double) As Double
            Return Centimeters * 72 / 2.54
        End Function

        ''' <summary>Closes every workbook without saving; a cancel from the event does not stop it.</summary>
        Public Sub Quit()
            ' DisplayAlerts is not consulted here, and no workbook is saved or offered for saving;
            ' Excel asks about unsaved changes while DisplayAlerts is True.
            For Each wb As Workbook In Workbooks.Items.ToArray()
                _BeforeClose(wb)
                Workbooks.Items.Remove(wb)
            Next
        End Sub

        ''' <summary>Raises WorkbookBeforeClose; True when a handler cancelled the close.</summary>
        Friend Function _BeforeClose(wb As Workbook) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent WorkbookBeforeClose(wb, cancel)
            Return cancel
        End Function
    End Class

    <ComVisible(True), ProgId("Excel.Application.16")>
    Public Class Application
        Inherits _Application
    End Class

    Public Class ErrorCheckingOptions
        Public Property EvaluateToError As Boolean
    End Class

    Public Class Workbooks
        Inherits NodeList(Of Workbook)

        <Link> Private ReadOnly _App As _Application

        Friend Sub New(app As _Application)
            _App = app
        End Sub

        ''' <summary>
        ''' Opens an .xlsx: one sheet per sheet of its xl/workbook.xml (chart sheets as Chart, hidden
        ''' sheets hidden) and the state the stand-in saved in it. A file already open gives its open workbook.
        ''' </summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Format As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing, Optional IgnoreReadOnlyRecommended As Object = Nothing, Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing, Optional Editable As Object = Nothing, Optional Notify As Object = Nothing, Optional Converter As Object = Nothing, Optional AddToMru As Object = Nothing, Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
            ' Every argument after Filename is ignored here, so ReadOnly, Password and Format
            ' change nothing; Excel applies them when it opens the file.
            Dim path As String = Package.FullPath(Filename)
            For Each other As Workbook In Items
                If String.Equals(other.FullName, path, StringComparison.OrdinalIgnoreCase) Then Return other
            Next
            Dim wb As Workbook = Package.Load(path)
            wb.App = _App
            Items.Add(wb)
            Return wb
        End Function

        ''' <summary>Closes every workbook without saving, each unless the before-close event cancels it.</summary>
        Public Sub Close()
            For Each wb As Workbook In Items.ToArray()
                wb.Close(False)
            Next
        End Sub
    End Class

    Public Class _Workbook
        Inherits Node

        <Link> Friend App As _Application
        <Link> Friend File As String
        <Link> Friend Bytes As Byte()
        Private _Sheets As New Sheets
        Public Property Windows As New Windows
        Public Property BuiltinDocumentProperties As Object = New Microsoft.Office.Core.DocumentProperties

        Public Sub New()
            Windows.Count = 1
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(File)
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(File)
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return File
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                For Each s In _Sheets.Items
                    If TypeOf s Is _Worksheet Then DirectCast(s, _Worksheet).Book = Me
                Next
                For Each w As Window In Windows
                    w.Book = Me
                Next
                Return _Sheets
            End Get
        End Property

        ''' <summary>The worksheets alone, chart sheets left out.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Dim ws As New Sheets
                ' A new collection on each call, filled from Sheets, so changing this list leaves
                ' the workbook's own sheets as they were; in Excel, Worksheets is a live
                ' collection of the workbook.
                ws.Items.AddRange(Sheets.Items.Where(Function(s) TypeOf s Is _Worksheet))
                Return ws
            End Get
        End Property

        Public Sub Save()
            Package.Store(Me, File)
        End Sub

        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing, Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing, Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing, Optional Local As Object = Nothing)
            ' FileFormat, Password and the other arguments are ignored, so the file stays an .xlsx
            ' package, and a file already at the new path lends its parts; Excel writes the
            ' workbook anew in the chosen format.
            Dim path As String = If(Filename Is Nothing, File, Package.FullPath(CStr(Filename)))
            Package.Store(Me, path)
            File = path
        End Sub

        ''' <summary>
        ''' Raises the application's WorkbookBeforeClose; unless a handler cancels, saves when
        ''' SaveChanges is True (unsaved changes are otherwise dropped) and closes.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            If App IsNot Nothing AndAlso App._BeforeClose(Me) Then Return
            ' An omitted SaveChanges means no save here; Excel asks the user instead when the
            ' workbook has unsaved changes and DisplayAlerts is True.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then SaveAs(Filename)
            If App IsNot Nothing Then App.Workbooks.Items.Remove(Me)
        End Sub
    End Class

    Public Class Workbook
        Inherits _Workbook
    End Class

    ''' <summary>Worksheets (Worksheet) and chart sheets (Chart).</summary>
    Public Class Sheets
        Inherits NodeList(Of Object)

        Protected Overrides Function NewItem() As Object
            Return New Worksheet
        End Function
    End Class

    Public Class Windows
        Inherits NodeList(Of Window)
    End Class

    ''' <summary>View, freeze and split follow the active sheet, as in Excel.</summary>
    Public Class Window
        Inherits Node

        <Link> Friend Book As _Workbook
        Friend Active As Integer = 1

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Book.Sheets(Active)
            End Get
        End Property

        Public ReadOnly Property SelectedSheets As Sheets
            Get
                Dim s As New Sheets
                ' Always exactly one sheet here, the active one; in Excel several grouped sheets
                ' can be selected at once.
                s.Items.Add(ActiveSheet)
                Return s
            End Get
        End Property

        Private Property _OnSheet(key As String) As Object
            Get
                Return DirectCast(ActiveSheet, Node).MapGet("~" & key)
            End Get
            Set(value As Object)
                DirectCast(ActiveSheet, Node).Map("~" & key) = value
            End Set
        End Property

        Public Property View As XlWindowView
            Get
                Return If(_OnSheet("View"), XlWindowView.xlNormalView)
            End Get
            Set(value As XlWindowView)
                _OnSheet("View") = value
            End Set
        End Property

        Public Property FreezePanes As Boolean
            Get
                Return If(_OnSheet("FreezePanes"), False)
            End Get
            Set(value As Boolean)
                _OnSheet("FreezePanes") = value
            End Set
        End Property

        Public Property SplitRow As Integer
            Get
                Return If(_OnSheet("SplitRow"), 0)
            End Get
            Set(value As Integer)
                _OnSheet("SplitRow") = value
            End Set
        End Property

        Public Property SplitColumn As Integer
            Get
                Return If(_OnSheet("SplitColumn"), 0)
            End Get
            Set(value As Integer)
                _OnSheet("SplitColumn") = value
            End Set
        End Property
    End Class

    ''' <summary>The workbook file: an .xlsx whose parts are kept, plus one part with the stand-in's state.</summary>
    Friend Module Package
        Friend Const StatePart As String = "xlStandIn/state.xml"
        Private ReadOnly _Main As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Private ReadOnly _Rel As XNamespace = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Private ReadOnly _PkgRel As XNamespace = "http://schemas.openxmlformats.org/package/2006/relationships"

        Friend Function FullPath(fileName As String) As String
            Return IO.Path.GetFullPath(fileName.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End Function

        Private Function _Part(zip As Ionic.Zip.ZipFile, name As String) As XDocument
            If Not zip.ContainsEntry(name) Then Return Nothing
            Using ms As New MemoryStream
                zip(name).Extract(ms)
                ms.Position = 0
                Return XDocument.Load(ms)
            End Using
        End Function

        Friend Function Load(path As String) As Workbook
            Dim bytes As Byte() = IO.File.ReadAllBytes(path)
            Dim wb As New Workbook With {.File = path, .Bytes = bytes}
            Using zip = Ionic.Zip.ZipFile.Read(New MemoryStream(bytes))
                Dim book = _Part(zip, "xl/workbook.xml")
                Dim rels = _Part(zip, "xl/_rels/workbook.xml.rels")
                Dim saved = _Part(zip, StatePart)
                Dim savedSheets As New List(Of Object)
                If saved IsNot Nothing Then
                    Dim old As Workbook = State.Read(saved.Root)
                    wb.Windows = old.Windows
                    wb.BuiltinDocumentProperties = old.BuiltinDocumentProperties
                    savedSheets = old.Sheets.Items
                Else
                    Dim core = _Part(zip, "docProps/core.xml")
                    If core IsNot Nothing Then
                        For Each e In core.Root.Elements()
                            Dim name As String = If(e.Name.LocalName = "creator", "Author", e.Name.LocalName)
                            If {"title", "subject", "Author", "keywords"}.Contains(name) Then DirectCast(wb.BuiltinDocumentProperties, Core.DocumentProperties)(name).Value = e.Value
                        Next
                    End If
                End If
                For Each s In book.Root.Element(_Main + "sheets").Elements(_Main + "sheet")
                    Dim name As String = CStr(s.Attribute("name"))
                    Dim target = rels.Root.Elements(_PkgRel + "Relationship").FirstOrDefault(Function(r) CStr(r.Attribute("Id")) = CStr(s.Attribute(_Rel + "id")))
                    Dim isChart As Boolean = target IsNot Nothing AndAlso CStr(target.Attribute("Type")).EndsWith("/chartsheet")
                    Dim sheet As Object = savedSheets.FirstOrDefault(Function(o) (TypeOf o Is _Chart) = isChart AndAlso o.Name = name)
                    Dim visible As XlSheetVisibility = If(CStr(s.Attribute("state")) = "hidden", XlSheetVisibility.xlSheetHidden, If(CStr(s.Attribute("state")) = "veryHidden", XlSheetVisibility.xlSheetVeryHidden, XlSheetVisibility.xlSheetVisible))
                    If sheet Is Nothing Then sheet = If(isChart, New Chart With {.Name = name}, New Worksheet With {.Name = name, .Visible = visible})
                    wb.Sheets.Items.Add(sheet)
                Next
                For Each w As Window In wb.Windows
                    w.Book = wb
                Next
            End Using
            Return wb
        End Function

        ''' <summary>
        ''' Writes the state into the file at path as one part, beside the parts of the file there
        ''' (or, if it is gone, of the file as opened). Sheet names in xl/workbook.xml follow the
        ''' sheets' names.
        ''' </summary>
        Friend Sub Store(wb As _Workbook, path As String)
            Dim bytes As Byte() = If(IO.File.Exists(path), IO.File.ReadAllBytes(path), wb.Bytes)
            Using zip = Ionic.Zip.ZipFile.Read(New MemoryStream(bytes)), ms As New MemoryStream
                Dim book = _Part(zip, "xl/workbook.xml")
                Dim xmlSheets = book.Root.Element(_Main + "sheets").Elements(_Main + "sheet").ToList()
                Dim renamed = Enumerable.Range(0, Math.Min(xmlSheets.Count, wb.Sheets.Count)).Where(Function(i) CStr(xmlSheets(i).Attribute("name")) <> wb.Sheets.Items(i).Name).ToList()
                For Each i In renamed
                    xmlSheets(i).SetAttributeValue("name", wb.Sheets.Items(i).Name)
                Next
                If renamed.Count > 0 Then zip.UpdateEntry("xl/workbook.xml", System.Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & vbCrLf & book.ToString(SaveOptions.DisableFormatting)))
                zip.UpdateEntry(StatePart, System.Text.Encoding.UTF8.GetBytes(State.Write(Nothing, wb).ToString()))
                zip.Save(ms)
                wb.Bytes = ms.ToArray()
            End Using
            IO.File.WriteAllBytes(path, wb.Bytes)
            IO.File.SetLastWriteTime(path, DateTime.Now)
        End Sub
    End Module

End Namespace
