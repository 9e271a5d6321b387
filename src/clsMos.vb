' Holds the shared, read-only settings that tailor the common base code to this Excel course. They
' cover display names and codes, folder names, and the Excel registry keys for installation,
' options and security. They also give the main window's class name and title, XML namespace
' prefixes for Office Open XML parts, and the window classes of auxiliary viewer windows.
' clsExcelWindow reads the window class, window title and options key when it starts Excel and
' saves or restores the window settings. The marking classes build the study folder path on the
' desktop from the two study folder names.
Imports System.IO

''' <summary>
''' クラスの定数及び変数を定義します。
''' </summary>
''' <remarks></remarks>
Public Class clsMos
    Inherits clsMosBase

    ''' <summary>
    ''' 　見本実行ファイル用アセンブリ、無くても動作します。
    ''' </summary>
    ''' <remarks>見本実行ファイル用</remarks>
    Public Shared Function GetOfficeType() As Type
        ' Returns the clsExcelWindow type directly, the same class that OfficeAppClassName gives
        ' as a string; changing one without the other leaves them disagreeing.
        Return GetType(clsExcelWindow)
    End Function

    ''' <summary>
    ''' テンプレート・グラフの保存場所を出力します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTemplatesChartsFolderPath() As String
        ' Builds the chart template folder path under the roaming application data folder, joining
        ' the Microsoft, Templates and Charts segments in that order; the folder is neither
        ' checked nor created here.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Charts")

    End Function



    ''' <summary>
    ''' Has nothing to initialize, since every member declared in this class is Shared and instances
    ''' carry no state of their own.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 開発の際のバージョン表記を記入
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly VersionCode As String = "01-001"

    ''' <summary>
    ''' この教材のモデル番号を記入する（例：「FPTｎNNNN」）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly ModelNumber As String = "FPT1701"

    ''' <summary>
    ''' コース名を入れる（例：「日本語ワード活用編」）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly AppConstName As String = "MOS Excel 2016"

    '''' <summary>
    '''' コース名を入れる（例：「日本語ワード活用編」）
    '''' </summary>
    '''' <remarks></remarks>
    Public Shared ReadOnly CourseName As String = "Excel 2016"

    '''' <summary>
    '''' Textファイル名を入れる（例：PART_1.text 「1」のみ）
    '''' </summary>
    '''' <remarks></remarks>
    Public Shared ReadOnly TextName As String = "Excel 2016"

    ''' <summary>
    ''' 級名を入れる（例：1級）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly LevelName As String = "スペシャリスト（一般）"

    ''' <summary>
    ''' CD-Romなどのボリュームラベルを記入する（「201401_RIS_JRx」の例：1401201401RISJRx1）
    ''' (isoファイルの名前）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly CdRomVolumeLabel As String = "EX2016S"

    ''' cache folder name
    Public Shared ReadOnly HistoryFolderName As String = "VELROVIK Shuppan History\MOS-Excel2016"

    ''' auth folder name
    Public Shared ReadOnly AuthFolderName As String = "VELROVIK Shuppan Auth\MOS-Excel2016"

    ''' <summary>
    ''' アプリケーションのシリアルキーを出力します.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly SerialKey As String = "YOUR_SERIAL_KEY"

    ''' studyフォルダ名
    Friend Shared ReadOnly _StudyDocumentsFolderName As String = "VELROVIK Shuppan Documents"

    ''' studyフォルダ名
    Friend Shared ReadOnly _StudyFolderName As String = "MOS-Excel2016(2)"

    ''' Title Name
    Public Shared ReadOnly PrintTitleName As String = "MOS Excel 2016"

    ''' IconName
    Friend Shared ReadOnly _IconName As String = "MOS2016.icon.ico"
    ''' <summary>
    ''' Holds the window class's name as text, matching the type that GetOfficeType returns; a
    ''' rename of clsExcelWindow has to be repeated here.
    ''' </summary>
    Public Shared ReadOnly OfficeAppClassName As String = "clsExcelWindow"     '前に作成したクラス名を記入する。
    ''' <summary>
    ''' MOS Standardの技術一覧
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly StandardList() As String = _
        {
        "ワークシートやブックの作成と管理",
        "セルやセル範囲のデータの管理", _
        "テーブルの作成", _
        "数式や関数を使用した演算の実行", _
        "グラフやオブジェクトの作成"
        }

    ''' <summary>
    ''' Instruction Formの枠線の色を設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly InstructionFormLineColor As Color = Color.FromArgb(33, 115, 70)

    ''' <summary>
    ''' アプリケーション名を記入する（例：Microsoft® Office Word 2007）
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeAppName As String = "Excel 2016"
    ''' <summary>
    ''' ファイル名を書く
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeFileName As String = "EXCEL.EXE"
    ''' <summary>
    ''' clsExcelWindow._OpenOffice looks up the Excel main window by this class name together with
    ''' InnerWindowTitle; if no window is found this way, Hwnd stays IntPtr.Zero and GetDialogBox
    ''' skips its Excel-specific search, relying on the base class alone.
    ''' </summary>
    Public Shared ReadOnly WindowClassName As String = "XLMAIN"             '適切な名前を記入する
    ''' <summary>
    ''' アプリケーションの子ウィンドウのタイトルを入れる
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly InnerWindowTitle As String = "Excel"            '適切な名前を記入する

    ''' Ksoアプリのインストールレジストリキーを記入する。
    ''' <summary>
    ''' ワードの場合:Software\Microsoft\Office\14.0\Word\InstallRoot
    ''' エクセルの場合:Software\Microsoft\Office\14.0\Excel\InstallRoot
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeInstallRootKey As String = "Software\Microsoft\Office\16.0\Excel\InstallRoot"

    ''' オプションのレジストリキーを入れる。
    ''' <summary>
    ''' ワードの場合:Software\Microsoft\Office\14.0\Word\Options
    ''' エクセルの場合:Software\Microsoft\Office\14.0\Excel\Options
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeOptionsKey As String = "Software\Microsoft\Office\16.0\Excel\Options"

    ''' セキュリティのレジストリキーを入れる。
    ''' <summary>
    ''' ワードの場合:Software\Microsoft\Office\14.0\Word\Security
    ''' エクセルの場合:Software\Microsoft\Office\14.0\Excel\Security
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeSecurityKey As String = "Software\Microsoft\Office\16.0\Excel\Security"
    ''' <summary>
    ''' オフィスのクイックパーツのファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly OfficeQuickPartsFileName As String = "Excel.officeUI"

    ''' <summary>
    ''' Docx,xlsxアプリの様々な名前空間宣言リストを得ます.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly XmlNamespaceList As String()() = New String()() _
    {
    New String() {"pkg", "http://schemas.microsoft.com/office/2006/xmlPackage"}, _
    New String() {"mc", "http://schemas.openxmlformats.org/markup-compatibility/2006"}, _
    New String() {"r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships"}, _
    New String() {"o", "urn:schemas-microsoft-com:office:office"}, _
    New String() {"v", "urn:schemas-microsoft-com:vml"}, _
    New String() {"w", "http://schemas.openxmlformats.org/wordprocessingml/2006/main"}, _
    New String() {"wp", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"}, _
    New String() {"a", "http://schemas.openxmlformats.org/drawingml/2006/main"}, _
    New String() {"c", "http://schemas.openxmlformats.org/drawingml/2006/chart"}, _
    New String() {"dgm", "http://schemas.openxmlformats.org/drawingml/2006/diagram"}, _
    New String() {"pic", "http://schemas.openxmlformats.org/drawingml/2006/picture"}, _
    New String() {"xdr", "http://schemas.openxmlformats.org/drawingml/2006/spreadsheetDrawing"}, _
    New String() {"a14", "http://schemas.microsoft.com/office/drawing/2010/main"}, _
    New String() {"x14", "http://schemas.microsoft.com/office/spreadsheetml/2009/9/main"} _
    }

    ''' <summary>
    ''' アプリケーション、ダイアログ、印刷中ダイアログのウィンドウタイトルとクラスをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly SubWindowHandleList As String()() = New String()() _
    {
        New String() {"IEFrame", "Internet Explorer"}, _
        New String() {"AdobeAcrobat", "Adobe ReaderまたはAdobe Acrobat"}, _
        New String() {"AcrobatSDIWindow", "Adobe ReaderまたはAdobe Acrobat"}, _
        New String() {"MUSHYBAR", "XPSビューアー"}, _
        New String() {"CLViewServer12", "ヘルプウィンドウ"} _
    }

End Class
