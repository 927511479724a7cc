' Holds the report designer's shared state: registries of element types, formatters, methods,
' operators and fonts that combine built-in definitions with extension descriptions, plus user
' settings, the report being edited, recent-item lists and serial registration. The constructor
' runs in a fixed order. It stores the startup log and assemblies, merges extension descriptions
' and creates their classes through _FindType, applies the saved setting hashtable, loads help
' text, measures monospaced fonts and finally creates a new report. Invalid extension entries and
' classes that fail to load are recorded in StartupLog instead of being thrown, and often a dummy
' or earlier implementation takes their place. Load and NewReport build a ReportDesign over the
' shared ReportSetting and rebuild AlternativeContentMap, while UpdateSettingDesc writes the
' in-memory settings back into the same hashtable that _SetSettingDesc read from.
Imports System.Text
Imports jp.co.systembase.report
Imports systembase.common
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.renderer.gdi
Imports jp.co.systembase.report.renderer.gdi.elementrenderer
Imports jp.co.systembase.report.[operator]
Imports jp.co.systembase.report.method
Imports jp.co.systembase.report.expression
Imports jp.co.systembase.report.textformatter
Imports jp.co.systembase.report.elementpreprocessor
Imports System.IO
Imports jp.co.systembase.report.renderer.pdf
Imports jp.co.systembase.report.renderer.xls
Imports jp.co.systembase.report.renderer.xlsx

''' <summary>
''' レポートデザイナが共通で使用する環境
''' </summary>
Public Class Environment

  ''' <summary>
  ''' Outcome of Regist: VALID when the serial is accepted and stored, INVALID when its expiry
  ''' cannot be decoded or parsed, OBSOLETE when the expiry is already past or is earlier than the
  ''' current registration.
  ''' </summary>
  Public Enum ERegistResult
    VALID
    INVALID
    OBSOLETE
  End Enum

  ''' <summary>
  ''' Cap for each recent-file and recent-connection-string list; the AddToRecent methods put the
  ''' newest entry first and stop copying older ones once the list holds this many.
  ''' </summary>
  Public Const RECENT_ENTRY_MAX As Integer = 20
  ''' <summary>
  ''' Separate, larger cap used only by AddToRecentQuery.
  ''' </summary>
  Public Const RECENT_QUERY_MAX As Integer = 100

  ''' <summary>
  ''' Collects startup messages and errors as plain strings; the extension loaders append to it
  ''' while the constructor runs, so both lists are complete once construction finishes.
  ''' </summary>
  Public Class StartupLogClass
    Public Messages As New List(Of String)
    Public Errors As New List(Of String)

    ''' <summary>
    ''' Appends each message followed by a line break; an empty list yields an empty string.
    ''' </summary>
    Function GetMessage() As String
      Dim buf As New StringBuilder()
      For Each message As String In Messages
        buf.AppendLine(message)
      Next
      Return buf.ToString()
    End Function

    ''' <summary>
    ''' Same joining as GetMessage, over Errors.
    ''' </summary>
    Function GetError() As String
      Dim buf As New StringBuilder()
      For Each message As String In Errors
        buf.AppendLine(message)
      Next
      Return buf.ToString()
    End Function
  End Class

  ''' <summary>
  ''' User preferences with their defaults. _SetSettingDesc overwrites any field whose key appears
  ''' in the saved setting hashtable, and UpdateSettingDesc writes every field back under the same
  ''' key. The instance is also handed to DesignerUtil.GetInitialReportDesc when no default report
  ''' description exists.
  ''' </summary>
  Public Class DesignerSettingClass
    Public ScaleUnit As String = "point"
    Public MarginTop As Single = 20
    Public MarginBottom As Single = 20
    Public MarginLeft As Single = 20
    Public MarginRight As Single = 20
    Public Translate As Boolean = True
    Public ImeControl As Boolean = True
    Public IgnoreUnknownField As Boolean = False
    Public PreviewDataConfirm As Boolean = True
    Public PreviewDataAutoSave As Boolean = True
    Public SkipVersionCheck As Boolean = False
    Public SkipStartupLog As Boolean = False
    Public SkipWizard As Boolean = False
    Public PdfHeiseiFont As Boolean = False
    Public PreviewNoOpenOnDataLoad As Boolean = False
  End Class

  ''' <summary>
  ''' Registration state: Regist sets LimitMonth to the first day of the decoded expiry month and
  ''' clears Trial; while Trial is True the stored LimitMonth is not compared against a new serial.
  ''' </summary>
  Public Version As Integer = 0
  Public Trial As Boolean = True
  Public SerialNo As String = Nothing
  Public LimitMonth As Date
  Public Enquete As Boolean = False

  ''' <summary>
  ''' Element type descriptions, each a Hashtable with a unique "type" string: the built-in list
  ''' from DesignerUtil plus entries merged in by _LoadElementTypes_Aux.
  ''' </summary>
  Public ElementTypes As ArrayList
  ''' <summary>
  ''' Formatter type descriptions from the formatter_def resource plus merged extension entries;
  ''' FormatterTypeMap indexes the same Hashtable objects by their "type" value.
  ''' </summary>
  Public FormatterTypes As ArrayList
  Public FormatterTypeMap As Hashtable

  'レポート情報
  Public ReportFilePath As String = Nothing
  ''' <summary>
  ''' Last write time of ReportFilePath as read by UpdateWriteTime; it keeps its previous value
  ''' while no file path is set.
  ''' </summary>
  Public ReportFileWriteTime As Date = Nothing
  Public DesignerSetting As New DesignerSettingClass() '独自の設定
  ''' <summary>
  ''' Font keys offered to the user: DesignerUtil's initial names followed by each extension font
  ''' key not already present.
  ''' </summary>
  Public FontNames As List(Of String) '独自のフォント
  Public StartupLog As StartupLogClass '起動時のログ

  Public BackgroundImage As Image = Nothing
  Public BackgroundSetting As Printer.PreviewBackgroundSettingClass = New Printer.PreviewBackgroundSettingClass()

  ''' <summary>
  ''' Method keys flagged as field accessors, filled from the help_method resource and then adjusted
  ''' by each extension method's field_accessor value.
  ''' </summary>
  Public FieldAccessors As List(Of String) = Nothing
  Public MethodHelpSet As EditContext.MethodHelpSet = Nothing
  Public OperatorHelpSet As EditContext.OperatorHelpSet = Nothing
  ''' <summary>
  ''' Both help tables are parsed in the constructor from embedded JSON resources.
  ''' </summary>
  Public ComponentHelp As Hashtable
  Public PropertyHelp As Hashtable

  'プレビューデータ
  Public PreviewData As Hashtable = Nothing
  ''' <summary>
  ''' Set by SetPreviewDataFilePath, which also records the path in RecentDataFiles.
  ''' </summary>
  Public PreviewDataFilePath As String = Nothing
  Public PreviewDataModified As Boolean = False

  'レポート設定
  Public ReportSetting As New ReportSetting()
  'レンダラ設定
  Public RendererSetting As New GdiRendererSetting()

  '外部参照のアセンブリ
  Public Assemblies As List(Of System.Reflection.Assembly)
  'レポートデザイナの設定
  Public SettingDesc As Hashtable
  'レポートの雛形
  Public ReportDesign As ReportDesign = Nothing
  ''' <summary>
  ''' When set, NewReport starts each new report from DesignerUtil.CloneDesc of this description
  ''' instead of DesignerUtil's initial one.
  ''' </summary>
  Public DefaultReportDesc As Hashtable = Nothing

  'レンダラの設定
  Public PdfElementRendererMap As New Dictionary(Of String, renderer.pdf.elementrenderer.IElementRenderer)
  Public XlsElementRendererMap As New Dictionary(Of String, renderer.xls.elementrenderer.IElementRenderer)
  Public XlsxElementRendererMap As New Dictionary(Of String, renderer.xlsx.elementrenderer.IElementRenderer)

  'フォントマップ
  Public MonospacedFontDesc As ArrayList = Nothing

  'レポートデータソースの設定
  Public RecentFiles As New ArrayList()
  Public RecentTourFiles As New ArrayList()
  Public RecentDataFiles As New ArrayList()
  ''' <summary>
  ''' Kept in the form returned by CryptUtil.DecryptConString on load; UpdateSettingDesc passes them
  ''' through EncryptConString again when saving.
  ''' </summary>
  Public RecentConStringsOle As New ArrayList()
  Public RecentConStringsOdbc As New ArrayList()
  Public RecentQueries As New ArrayList()

  'ディレクトリ
  Public ReportDirectory As String = Nothing
  Public TourDirectory As String = Nothing
  Public ImportDirectory As String = Nothing
  Public ExportDirectory As String = Nothing
  Public PreviewDataDirectory As String = Nothing
  Public SqlDirectory As String = Nothing
  Public DataImportDirectory As String = Nothing
  Public BackgroundDirectory As String = Nothing
  Public ImageDirectory As String = Nothing

  '選択中の代替コンテンツ
  Public AlternativeContentMap As Dictionary(Of GroupDesign, ContentDesign) = Nothing

  ''' <summary>
  ''' Index of ElementTypes by type name, built after the extension entries have been merged;
  ''' IsKnownType and GetElementType read it.
  ''' </summary>
  Private _ElementTypeMap As Hashtable

  'ダミー要素レンダラ
  Private Class DummyElementRenderer : Implements IElementRenderer

    ''' <summary>
    ''' Stands in for element types that have no GDI renderer. It paints only inside the designer,
    ''' writing the element's "type" in the default system font at the region's upper-left corner;
    ''' taking the minimum of Left/Right and Top/Bottom keeps the text at that corner even when the
    ''' region has reversed coordinates. Outside the designer it draws nothing.
    ''' </summary>
    Public Sub Render(ByVal env As RenderingEnv, ByVal reportDesign As ReportDesign, ByVal region As component.Region, ByVal design As ElementDesign, ByVal data As Object) Implements IElementRenderer.Render
      If env.InDesigner Then
        With region.ToPointScale(reportDesign)
          env.Graphics.DrawString(CStr(design.Get("type")), SystemFonts.DefaultFont, Brushes.RoyalBlue, Math.Min(.Left, .Right), Math.Min(.Top, .Bottom))
        End With
      End If
    End Sub

  End Class
  ''' <summary>
  ''' Single shared instance, put in ElementRendererMap for every type that ends up without a
  ''' renderer.
  ''' </summary>
  Private _DummyElementRenderer As New DummyElementRenderer()

  'ダミーテキストフォーマッタ
  Private _DummyTextFormatter As New DefaultTextFormatter()

  'ダミーメソッド
  Private Class DummyMethod : Implements IMethod
    ''' <summary>
    ''' Evaluates to Nothing whatever the arguments; it is registered for extension method keys
    ''' whose class is missing or failed to load, so the key still has an entry in MethodMap.
    ''' </summary>
    Public Function Exec(ByVal evaluator As Evaluator, ByVal param As String, ByVal [scope] As String, ByVal unit As String) As Object Implements IMethod.Exec
      Return Nothing
    End Function

    ''' <summary>
    ''' Reports ANY, the same context _LoadMethodKeys_Aux gives a new help entry before a class or
    ''' context setting changes it.
    ''' </summary>
    Public Function GetAvaliableContext() As EEvalContext Implements IMethod.GetAvaliableContext
      Return EEvalContext.ANY
    End Function
  End Class
  Private _DummyMethod As New DummyMethod()

  'ダミーオペレータ
  Private Class DummyOperator : Implements IOperator
    ''' <summary>
    ''' Returns Nothing; fills OperatorMap for extension operator keys whose class is absent or
    ''' failed to load.
    ''' </summary>
    Public Function Exec(ByVal evaluator As Evaluator, ByVal params As System.Collections.Generic.List(Of IExpression)) As Object Implements IOperator.Exec
      Return Nothing
    End Function
  End Class
  Private _DummyOperator As New DummyOperator()

  ''' <summary>
  ''' コンストラクタ
  ''' </summary>
  Public Sub New(ByVal startupLog As StartupLogClass, ByVal assemblies As List(Of System.Reflection.Assembly), ByVal extensionDescs As List(Of Hashtable), ByVal settingDesc As Hashtable, ByVal defaultReportDesc As Hashtable)

    ' StartupLog and Assemblies must be assigned before _LoadExtension, because every loader
    ' writes to the log and creates classes through _FindType, which searches Assemblies.
    Me.StartupLog = startupLog
    Me.Assemblies = assemblies

    '拡張リソースをロード
    _LoadExtension(extensionDescs)

    '設定を読み込む
    _SetSettingDesc(settingDesc)
    ' Kept for NewReport, which runs at the end of this constructor.
    Me.DefaultReportDesc = defaultReportDesc

    'ディレクトリの設定
    Me.ReportDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Me.ImportDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    ' The tour directory is the example\tour folder under the working directory's parent: a
    ' working directory of X\bin gives X\example\tour\. When the working directory is a drive
    ' root, GetParent returns Nothing and the personal folder is used instead.
    Dim parent As DirectoryInfo = Directory.GetParent(System.Environment.CurrentDirectory)
    If (parent Is Nothing) Then
      Me.TourDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Else
      Me.TourDirectory = parent.FullName & "\example\tour\"
    End If
    Me.ExportDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Me.PreviewDataDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Me.SqlDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Me.BackgroundDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
    Me.ImageDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)

    'ヘルプのロード
    Me.ComponentHelp = Json.MJson.MakeHash(New StringReader(My.Resources.help_component))
    Me.PropertyHelp = Json.MJson.MakeHash(New StringReader(My.Resources.help_property))

    ' Runs after _LoadExtension so that font keys added by extensions are already in
    ' RendererSetting.FontMap and get measured, and before NewReport because Load copies
    ' MonospacedFontDesc into every report description.
    _CreateMonospacedFontDesc()

    '新しいレポートを作成
    NewReport()

  End Sub

  ''' <summary>
  ''' 拡張機能のロード
  ''' </summary>
  Private Sub _LoadExtension(ByVal descs As List(Of Hashtable))
    ' Each step rebuilds its own registry from built-in definitions and then applies every
    ' description in descs, in list order; an entry's "__src" value only labels log messages.
    _LoadExtension_Element(descs)
    _LoadExtension_Formatter(descs)
    _LoadExtension_Method(descs)
    _LoadExtension_Operator(descs)
    ' Fonts are loaded last; the monospaced measurements taken later in the constructor read the
    ' FontMap this step fills.
    _LoadExtension_Font(descs)
  End Sub
  ''' <summary>
  ''' 拡張要素のロード
  ''' </summary>
  Private Sub _LoadExtension_Element(ByVal descs As List(Of Hashtable))

    ' Starts from the built-in types. loadedTypes is shared across all descriptions, so a type
    ' name defined by two extension entries is applied only the first time and the later one is
    ' logged as a duplicate.
    Me.ElementTypes = DesignerUtil.GetInitialElementTypes()
    Dim loadedTypes As New Dictionary(Of String, Boolean)
    For Each desc As Hashtable In descs
      ' Descriptions without an "element" key are skipped silently; a non-list value is logged,
      ' and the description's other sections are still processed by the later loaders.
      If desc.ContainsKey("element") Then
        If Not TypeOf desc("element") Is ArrayList Then
          StartupLog.Errors.Add(desc("__src") & ": elementにはリストを指定してください")
        Else
          _LoadElementTypes(desc("element"), loadedTypes, desc("__src"))
        End If
      End If
    Next

    '要素タイプリストからマップを作成
    Me._ElementTypeMap = New Hashtable
    ' Hashtable.Add throws on a repeated key; merging an extension into an existing entry of the
    ' same type, rather than appending, keeps the type names unique.
    For Each elementType As Hashtable In Me.ElementTypes
      _ElementTypeMap.Add(elementType("type"), elementType)
    Next

    '要素プリプロセッサをロード
    Dim prevElementPreprocessorMap As Dictionary(Of String, IElementPreprocessor) = Me.ReportSetting.ElementPreprocessorMap
    Me.ReportSetting.ElementPreprocessorMap = New Dictionary(Of String, IElementPreprocessor)
    For Each type As Hashtable In Me.ElementTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("preprocessor_class") Then
        Dim className As String = type("preprocessor_class")
        Try
          ' Any failure, including an unknown class name from _FindType or an instance that does
          ' not implement the interface, is caught and logged, and the type is then left without a
          ' preprocessor.
          Dim preprocessor As IElementPreprocessor = Activator.CreateInstance(_FindType(className))
          If Me.ReportSetting.ElementPreprocessorMap.ContainsKey(typeName) Then
            Me.ReportSetting.ElementPreprocessorMap(typeName) = preprocessor
          Else
            Me.ReportSetting.ElementPreprocessorMap.Add(typeName, preprocessor)
          End If
          StartupLog.Messages.Add("要素プリプロセッサクラス: " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("要素プリプロセッサクラス: " & className & "のロードに失敗しました" & vbCrLf & e.Message)
        End Try
      Else
        If prevElementPreprocessorMap.ContainsKey(typeName) Then
          Me.ReportSetting.ElementPreprocessorMap.Add(typeName, prevElementPreprocessorMap(typeName))
        End If
      End If
    Next

    'レンダラをロード
    Dim prevElementRendererMap As Dictionary(Of String, IElementRenderer) = Me.RendererSetting.ElementRendererMap
    Me.RendererSetting.ElementRendererMap = New Dictionary(Of String, IElementRenderer)
    For Each type As Hashtable In Me.ElementTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("class") Then
        Dim className As String = type("class")
        Try
          Dim elementRenderer As IElementRenderer = Activator.CreateInstance(_FindType(className))
          If Me.RendererSetting.ElementRendererMap.ContainsKey(typeName) Then
            Me.RendererSetting.ElementRendererMap(typeName) = elementRenderer
          Else
            Me.RendererSetting.ElementRendererMap.Add(typeName, elementRenderer)
          End If
          StartupLog.Messages.Add("要素レンダラクラス: " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("要素レンダラクラス: " & className & "のロードに失敗しました" & vbCrLf & e.Message)
        End Try
      End If
      ' Reached both when no class was named and when loading it failed, so a broken class falls
      ' back the same way as a missing one.
      If Not Me.RendererSetting.ElementRendererMap.ContainsKey(typeName) Then
        If prevElementRendererMap.ContainsKey(typeName) Then
          Me.RendererSetting.ElementRendererMap.Add(typeName, prevElementRendererMap(typeName))
        Else
          Me.RendererSetting.ElementRendererMap.Add(typeName, Me._DummyElementRenderer)
        End If
      End If
    Next

    'PDFレンダラをロード
    Dim defaultPdfElementRendererMap As Dictionary(Of String, renderer.pdf.elementrenderer.IElementRenderer) = New PdfRendererSetting().ElementRendererMap
    Me.PdfElementRendererMap = New Dictionary(Of String, renderer.pdf.elementrenderer.IElementRenderer)
    For Each type As Hashtable In Me.ElementTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("pdf_class") Then
        Dim className As String = type("pdf_class")
        Try
          Dim elementRenderer As renderer.pdf.elementrenderer.IElementRenderer = Activator.CreateInstance(_FindType(className))
          If Me.PdfElementRendererMap.ContainsKey(typeName) Then
            Me.PdfElementRendererMap(typeName) = elementRenderer
          Else
            Me.PdfElementRendererMap.Add(typeName, elementRenderer)
          End If
          StartupLog.Messages.Add("要素レンダラクラス(PDF): " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("要素レンダラクラス(PDF): " & className & "のロードに失敗しました" & vbCrLf & e.Message)
        End Try
      End If
      If Not Me.PdfElementRendererMap.ContainsKey(typeName) Then
        If defaultPdfElementRendererMap.ContainsKey(typeName) Then
          Me.PdfElementRendererMap.Add(typeName, defaultPdfElementRendererMap(typeName))
        End If
      End If
    Next

    'XLSレンダラをロード
    Dim defaultXlsElementRendererMap As Dictionary(Of String, renderer.xls.elementrenderer.IElementRenderer) = New XlsRendererSetting().ElementRendererMap
    Me.XlsElementRendererMap = New Dictionary(Of String, renderer.xls.elementrenderer.IElementRenderer)
    For Each type As Hashtable In Me.ElementTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("xls_class") Then
        Dim className As String = type("xls_class")
        Try
          Dim elementRenderer As renderer.xls.elementrenderer.IElementRenderer = Activator.CreateInstance(_FindType(className))
          If Me.XlsElementRendererMap.ContainsKey(typeName) Then
            Me.XlsElementRendererMap(typeName) = elementRenderer
          Else
            Me.XlsElementRendererMap.Add(typeName, elementRenderer)
          End If
          StartupLog.Messages.Add("要素レンダラクラス(XLS): " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("要素レンダラクラス(XLS): " & className & "のロードに失敗しました" & vbCrLf & e.Message)
        End Try
      End If
      If Not Me.XlsElementRendererMap.ContainsKey(typeName) Then
        If defaultXlsElementRendererMap.ContainsKey(typeName) Then
          Me.XlsElementRendererMap.Add(typeName, defaultXlsElementRendererMap(typeName))
        End If
      End If
    Next

    'XLSXレンダラをロード
    Dim defaultXlsxElementRendererMap As Dictionary(Of String, renderer.xlsx.elementrenderer.IElementRenderer) = New XlsxRendererSetting().ElementRendererMap
    Me.XlsxElementRendererMap = New Dictionary(Of String, renderer.xlsx.elementrenderer.IElementRenderer)
    For Each type As Hashtable In Me.ElementTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("xlsx_class") Then
        Dim className As String = type("xlsx_class")
        Try
          Dim elementRenderer As renderer.xlsx.elementrenderer.IElementRenderer = Activator.CreateInstance(_FindType(className))
          If Me.XlsxElementRendererMap.ContainsKey(typeName) Then
            Me.XlsxElementRendererMap(typeName) = elementRenderer
          Else
            Me.XlsxElementRendererMap.Add(typeName, elementRenderer)
          End If
          StartupLog.Messages.Add("要素レンダラクラス(XLSX): " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("要素レンダラクラス(XLSX): " & className & "のロードに失敗しました" & vbCrLf & e.Message)
        End Try
      End If
      If Not Me.XlsxElementRendererMap.ContainsKey(typeName) Then
        If defaultXlsxElementRendererMap.ContainsKey(typeName) Then
          Me.XlsxElementRendererMap.Add(typeName, defaultXlsxElementRendererMap(typeName))
        End If
      End If
    Next

  End Sub
  ''' <summary>
  ''' カスタム要素を取り込む
  ''' </summary>
  Private Sub _LoadElementTypes(ByVal configs As ArrayList, ByVal loadedTypes As Dictionary(Of String, Boolean), ByVal src As String)
    ' Checks each entry in turn. An entry that is not a Hashtable, lacks a string "type" or
    ' repeats a type already loaded from an extension is skipped with an error naming its index;
    ' an entry at element[2] with a numeric type is reported as element[2].type.
    For i As Integer = 0 To configs.Count - 1
      If Not TypeOf configs(i) Is Hashtable Then
        StartupLog.Errors.Add(src & ": element[" & i & "]にはハッシュを指定してください")
        Continue For
      End If
      Dim config As Hashtable = configs(i)
      If Not config.ContainsKey("type") Then
        StartupLog.Errors.Add(src & ": element[" & i & "]にはtype要素が必要です")
        Continue For
      End If
      If Not TypeOf config("type") Is String Then
        StartupLog.Errors.Add(src & ": element[" & i & "].typeには文字列を指定してください")
        Continue For
      End If
      If loadedTypes.ContainsKey(config("type")) Then
        StartupLog.Errors.Add(src & ": element[" & i & "] (type=" & config("type") & ") は重複しているため、反映されませんでした")
        Continue For
      End If
      ' Only entries that pass every check are merged and recorded in loadedTypes.
      _LoadElementTypes_Aux(config, src, i)
      StartupLog.Messages.Add("カスタム要素: " & config("type") & "を追加しました")
      loadedTypes.Add(config("type"), True)
    Next
  End Sub
  ''' <summary>
  ''' Merges one validated extension entry into ElementTypes. If a type of that name already exists,
  ''' the entry edits it in place; otherwise a new description is created with base_properties and
  ''' base_properties2 from the embedded definitions and an empty properties list, then appended.
  ''' </summary>
  Private Sub _LoadElementTypes_Aux(ByVal config As Hashtable, ByVal src As String, ByVal i As Integer)
    Dim base As Hashtable = Nothing
    ' Duplicates among extension entries were rejected earlier, so a match here is a type that was
    ' already in the list.
    For Each baseCandidate As Hashtable In Me.ElementTypes
      If baseCandidate("type") = config("type") Then
        base = baseCandidate
        Exit For
      End If
    Next
    If base Is Nothing Then
      base = New Hashtable()
      base("base_properties") = Json.MJson.MakeArray(New StringReader(My.Resources.element_base_def))
      base("properties") = New ArrayList
      base("base_properties2") = Json.MJson.MakeArray(New StringReader(My.Resources.element_base2_def))
      Me.ElementTypes.Add(base)
    End If

    ' Every top-level key except "properties" overwrites the base value, so an extension can
    ' replace a built-in type's class or other settings. For a new type this also copies "type",
    ' which the map built afterwards relies on.
    For Each key As String In config.Keys
      If key = "properties" Then
        Continue For
      End If
      base(key) = config(key)
    Next

    ' An invalid "properties" value is logged and stops the merge, but the keys copied above and
    ' any newly added type stay in place.
    If config.ContainsKey("properties") Then
      If Not TypeOf config("properties") Is ArrayList Then
        StartupLog.Errors.Add(src & ": element[" & i & "].propertiesにはリストを指定してください")
        Return
      End If
      Dim configProperties As ArrayList = config("properties")
      Dim baseProperties As ArrayList = base("properties")
      For j As Integer = 0 To configProperties.Count - 1
        If Not TypeOf configProperties(j) Is Hashtable Then
          StartupLog.Errors.Add(src & ": element[" & i & "].properties[" & j & "]にはハッシュを指定してください")
          Continue For
        End If

        Dim prop As Hashtable = configProperties(j)
        If Not _IsPropValid(src & ": element[" & i & "].properties[" & j & "]", prop) Then
          Continue For
        End If
        If Not prop.ContainsKey("key") Then
          StartupLog.Errors.Add(src & ": element[" & i & "].properties[" & j & "]にはkey要素が必要です")
          Continue For
        End If
        ' Properties are matched by "key" within the properties list only; base_properties and
        ' base_properties2 are never edited. A missing "hidden" converts to False. Example: base
        ' properties [a, b, c] merged with [{key b, hidden true}, {key d}] give [a, c, d], while
        ' {key a} alone would replace a in its first position.
        If CBool(prop("hidden")) Then
          For k As Integer = 0 To baseProperties.Count - 1
            If baseProperties(k)("key") = prop("key") Then
              baseProperties.RemoveAt(k)
              Exit For
            End If
          Next
        Else
          Dim setted As Boolean = False
          For k As Integer = 0 To baseProperties.Count - 1
            If baseProperties(k)("key") = prop("key") Then
              baseProperties(k) = prop
              setted = True
              Exit For
            End If
          Next
          If Not setted Then
            baseProperties.Add(prop)
          End If
        End If
      Next
    End If

  End Sub

  ''' <summary>
  ''' 拡張整形のロード
  ''' </summary>
  Private Sub _LoadExtension_Formatter(ByVal descs As List(Of Hashtable))
    ' Same structure as the element loader, starting from the formatter_def resource; loadedTypes
    ' again spans all descriptions.
    Me.FormatterTypes = Json.MJson.MakeArray(New StringReader(My.Resources.formatter_def))

    Dim loadedTypes As New Dictionary(Of String, Boolean)
    For Each desc As Hashtable In descs
      If desc.ContainsKey("formatter") Then
        If Not TypeOf desc("formatter") Is ArrayList Then
          StartupLog.Errors.Add(desc("__src") & ": formatterにはリストを指定してください")
        Else
          _LoadFormatterTypes(desc("formatter"), loadedTypes, desc("__src"))
        End If
      End If
    Next

    '整形タイプリストからマップを作成
    Me.FormatterTypeMap = New Hashtable
    For Each formatterType As Hashtable In Me.FormatterTypes
      FormatterTypeMap.Add(formatterType("type"), formatterType)
    Next

    '整形クラスをロード
    Dim prevTextFormatterMap As Dictionary(Of String, ITextFormatter) = Me.ReportSetting.TextFormatterMap
    Me.ReportSetting.TextFormatterMap = New Dictionary(Of String, ITextFormatter)
    For Each type As Hashtable In Me.FormatterTypes
      Dim typeName As String = type("type")
      If type.ContainsKey("class") Then
        Dim className As String = type("class")
        Try
          Dim formatter As ITextFormatter = Activator.CreateInstance(_FindType(className))
          If Me.ReportSetting.TextFormatterMap.ContainsKey(typeName) Then
            Me.ReportSetting.TextFormatterMap(typeName) = formatter
          Else
            Me.ReportSetting.TextFormatterMap.Add(typeName, formatter)
          End If
          StartupLog.Messages.Add("フォーマッタクラス: " & className & "をロードしました")
        Catch e As Exception
          StartupLog.Errors.Add("フォーマッタクラス: " & className & "のロードに失敗しました" & vbCrLf & e.Message)
          Me.ReportSetting.TextFormatterMap.Add(typeName, Me._DummyTextFormatter)
        End Try
      Else
        If prevTextFormatterMap.ContainsKey(typeName) Then
          Me.ReportSetting.TextFormatterMap.Add(typeName, prevTextFormatterMap(typeName))
        Else
          Me.ReportSetting.TextFormatterMap.Add(typeName, Me._DummyTextFormatter)
        End If
      End If
    Next

  End Sub
  ''' <summary>
  ''' カスタム整形を取り込む
  ''' </summary>
  Private Sub _LoadFormatterTypes(ByVal configs As ArrayList, ByVal loadedTypes As Dictionary(Of String, Boolean), ByVal src As String)
    ' Same checks as _LoadElementTypes, with messages under formatter[i].
    For i As Integer = 0 To configs.Count - 1
      If Not TypeOf configs(i) Is Hashtable Then
        StartupLog.Errors.Add(src & ": formatter[" & i & "]にはハッシュを指定してください")
        Continue For
      End If
      Dim config As Hashtable = configs(i)
      If Not config.ContainsKey("type") Then
        StartupLog.Errors.Add(src & ": formatter[" & i & "]にはtype要素が必要です")
        Continue For
      End If
      If Not TypeOf config("type") Is String Then
        StartupLog.Errors.Add(src & ": formatter[" & i & "].typeには文字列を指定してください")
        Continue For
      End If
      If loadedTypes.ContainsKey(config("type")) Then
        StartupLog.Errors.Add(src & ": formatter[" & i & "] (type=" & config("type") & ") は重複しているため、反映されませんでした")
        Continue For
      End If
      _LoadFormatterTypes_Aux(config, src, i)
      StartupLog.Messages.Add("カスタムフォーマッタ: " & config("type") & "を追加しました")
      loadedTypes.Add(config("type"), True)
    Next
  End Sub
  ''' <summary>
  ''' Merges a formatter entry the same way as _LoadElementTypes_Aux, except that a new formatter
  ''' type starts with only an empty properties list and no base property sets.
  ''' </summary>
  Private Sub _LoadFormatterTypes_Aux(ByVal config As Hashtable, ByVal src As String, ByVal i As Integer)
    Dim base As Hashtable = Nothing
    For Each baseCandidate As Hashtable In Me.FormatterTypes
      If baseCandidate("type") = config("type") Then
        base = baseCandidate
        Exit For
      End If
    Next
    If base Is Nothing Then
      base = New Hashtable()
      base("properties") = New ArrayList
      FormatterTypes.Add(base)
    End If

    For Each key As String In config.Keys
      If key = "properties" Then
        Continue For
      End If
      base(key) = config(key)
    Next

    ' Property merging follows the element rules: hidden removes by key, otherwise the property
    ' replaces in place or is appended. An invalid properties value is logged after the top-level
    ' keys have already been copied.
    If config.ContainsKey("properties") Then
      If Not TypeOf config("properties") Is ArrayList Then
        StartupLog.Errors.Add(src & ": formatter[" & i & "].propertiesにはリストを指定してください")
        Return
      End If
      Dim configProperties As ArrayList = config("properties")
      Dim baseProperties As ArrayList = base("properties")
      For j As Integer = 0 To configProperties.Count - 1
        If Not TypeOf configProperties(j) Is Hashtable Then
          StartupLog.Errors.Add(src & ": formatter[" & i & "].properties[" & j & "]にはハッシュを指定してください")
          Continue For
        End If

        Dim prop As Hashtable = configProperties(j)
        If Not _IsPropValid(src & ": formatter[" & i & "].properties[" & j & "]", prop) Then
          Continue For
        End If
        If Not prop.ContainsKey("key") Then
          StartupLog.Errors.Add(src & ": formatter[" & i & "].properties[" & j & "]にkey要素が必要です")
          Continue For
        End If
        If CBool(prop("hidden")) Then
          For k As Integer = 0 To baseProperties.Count - 1
            If baseProperties(k)("key") = prop("key") Then
              baseProperties.RemoveAt(k)
              Exit For
            End If
          Next
        Else
          Dim setted As Boolean = False
          For k As Integer = 0 To baseProperties.Count - 1
            If baseProperties(k)("key") = prop("key") Then
              baseProperties(k) = prop
              setted = True
              Exit For
            End If
          Next
          If Not setted Then
            baseProperties.Add(prop)
          End If
        End If
      Next
    End If

  End Sub


  ''' <summary>
  ''' 拡張メソッドのロード
  ''' </summary>
  Private Sub _LoadExtension_Method(ByVal descs As List(Of Hashtable))

    ' The help set and the field-accessor list are rebuilt from the help_method resource;
    ' MethodMap itself is not reset, so extension classes are added to whatever ReportSetting
    ' already registered.
    Me.MethodHelpSet = New EditContext.MethodHelpSet()
    Me.FieldAccessors = New List(Of String)

    'メソッドヘルプをロード
    Dim createMethodHelpDescs As ArrayList = Json.MJson.MakeArray(New StringReader(My.Resources.help_method))
    For Each desc As Hashtable In createMethodHelpDescs
      Dim key As String = desc("key")
      ' Each key in help_method must already exist in ReportSetting.MethodMap, because the help
      ' entry's context is taken from the registered method and a missing key makes the dictionary
      ' lookup throw. A missing group_layout_only converts to False.
      Dim methodHelp As New EditContext.MethodHelp(key, ReportSetting.MethodMap(key).GetAvaliableContext(), CBool(desc("group_layout_only")))
      ' "help" is either a list of {param, help} pairs, giving one detail each, or a single value
      ' stored as one detail without a parameter.
      If TypeOf desc("help") Is ArrayList Then
        For Each detailDesc As Hashtable In desc("help")
          methodHelp.AddDetail(New EditContext.MethodHelpDetail(detailDesc("param"), detailDesc("help")))
        Next
      Else
        methodHelp.AddDetail(New EditContext.MethodHelpDetail(Nothing, desc("help")))
      End If
      Me.MethodHelpSet.Put(methodHelp)
      If CBool(desc("field_accessor")) Then
        Me.FieldAccessors.Add(methodHelp.Key)
      End If
    Next

    '拡張メソッドをロード
    Dim loadedTypes As New Dictionary(Of String, Boolean)
    ' Extension methods go through the same checks as element types: list, Hashtable, string
    ' "key", no repeat across descriptions. A key equal to a built-in method is allowed and
    ' modifies that method's help and implementation.
    For Each desc As Hashtable In descs
      If desc.ContainsKey("method") Then
        If Not TypeOf desc("method") Is ArrayList Then
          StartupLog.Errors.Add(desc("__src") & ": methodにはリストを指定してください")
        Else
          Dim methods As ArrayList = desc("method")
          For i As Integer = 0 To methods.Count - 1
            If Not TypeOf methods(i) Is Hashtable Then
              StartupLog.Errors.Add(desc("__src") & ": method[" & i & "]にはハッシュを指定してください")
              Continue For
            End If
            Dim methodDesc As Hashtable = methods(i)
            If Not methodDesc.ContainsKey("key") Then
              StartupLog.Errors.Add(desc("__src") & ": method[" & i & "]にはkey要素が必要です")
              Continue For
            End If
            If Not TypeOf methodDesc("key") Is String Then
              StartupLog.Errors.Add(desc("__src") & ": method[" & i & "].keyには文字列を指定してください")
              Continue For
            End If
            If loadedTypes.ContainsKey(methodDesc("key")) Then
              StartupLog.Errors.Add(desc("__src") & ": method[" & i & "] (key=" & methodDesc("key") & ") は重複しているため、反映されませんでした")
              Continue For
            End If
            _LoadMethodKeys_Aux(methodDesc, desc("__src"), i)
            StartupLog.Messages.Add("カスタムメソッド: " & methodDesc("key") & "を追加しました")
            loadedTypes.Add(methodDesc("key"), True)
          Next
        End If
      End If
    Next

    'メソッドヘルプ情報をセットアップ
    Me.MethodHelpSet.SetUp()

  End Sub
  ''' <summary>
  ''' Applies one method entry. The help entry is reused when the key already has one, or created
  ''' with context ANY and no group-layout restriction. The steps run in order and later ones win: a
  ''' loaded class sets the help context from the method's own GetAvaliableContext, and an explicit
  ''' "context" string then overrides only the help context, not the method.
  ''' </summary>
  Private Sub _LoadMethodKeys_Aux(ByVal desc As Hashtable, ByVal src As String, ByVal i As Integer)
    Dim key As String = desc("key")
    Dim methodHelp As EditContext.MethodHelp
    If MethodHelpSet.Map.ContainsKey(key) Then
      methodHelp = MethodHelpSet.Map(key)
    Else
      methodHelp = New EditContext.MethodHelp(key, Report.EEvalContext.ANY, False)
      MethodHelpSet.Put(methodHelp)
    End If

    'メソッドクラスのロード
    If desc.ContainsKey("class") AndAlso TypeOf desc("class") Is String Then
      Dim className As String = desc("class")
      Try
        Dim method As IMethod = CType(Activator.CreateInstance(_FindType(className)), IMethod)
        If ReportSetting.MethodMap.ContainsKey(key) Then
          ReportSetting.MethodMap(key) = method
        Else
          ReportSetting.MethodMap.Add(key, method)
        End If
        methodHelp.Context = method.GetAvaliableContext()
        StartupLog.Messages.Add("メソッドクラス: " & className & "をロードしました")
      Catch e As Exception
        StartupLog.Errors.Add("メソッドクラス: " & className & "のロードに失敗しました" & vbCrLf & e.Message)
      End Try
    End If

    ' Makes sure the key has an implementation, so an entry that only adds help for an unknown key
    ' still gets one, which returns Nothing.
    If Not ReportSetting.MethodMap.ContainsKey(key) Then
      ReportSetting.MethodMap.Add(key, _DummyMethod)
    End If

    'コンテキスト
    If desc.ContainsKey("context") Then
      Dim wrongFormat As Boolean = False
      If TypeOf desc("context") Is String Then
        ' Only the exact lowercase strings any, content and page are accepted; anything else,
        ' including a non-string, is logged and leaves the context as it was. Example: a class
        ' whose method reports PAGE, together with "context": "content", shows CONTENT in the
        ' help.
        Select Case CStr(desc("context"))
          Case "any"
            methodHelp.Context = Report.EEvalContext.ANY
          Case "content"
            methodHelp.Context = Report.EEvalContext.CONTENT
          Case "page"
            methodHelp.Context = Report.EEvalContext.PAGE
          Case Else
            wrongFormat = True
        End Select
      Else
        wrongFormat = True
      End If
      If wrongFormat Then
        StartupLog.Errors.Add(src & ": method[" & i & "].contextにはany,content,pageのいずれかの文字列を指定してください")
      End If
    End If

    'ヘルプ
    If desc.ContainsKey("help") Then
      ' A string or an explicit null replaces all existing details with one detail without a
      ' parameter. A list replaces them with one detail per valid item and skips invalid items
      ' with an error, so a list whose items are all invalid leaves the method with no details.
      If desc("help") Is Nothing Or TypeOf desc("help") Is String Then
        methodHelp.ClearDetails()
        methodHelp.AddDetail(New EditContext.MethodHelpDetail(Nothing, desc("help")))
      ElseIf TypeOf desc("help") Is ArrayList Then
        methodHelp.ClearDetails()
        For j As Integer = 0 To CType(desc("help"), ArrayList).Count - 1
          If Not TypeOf desc("help")(j) Is Hashtable Then
            StartupLog.Errors.Add(src & ": method[" & i & "].help[" & j & "]にはハッシュを指定してください")
            Continue For
          End If
          Dim detailDesc As Hashtable = desc("help")(j)
          ' A "param" key must hold a string when present; "help" may be missing, null or a
          ' string.
          If detailDesc.ContainsKey("param") AndAlso Not TypeOf detailDesc("param") Is String Then
            StartupLog.Errors.Add(src & ": method[" & i & "].help[" & j & "].paramには文字列を指定してください")
          ElseIf detailDesc("help") IsNot Nothing AndAlso Not TypeOf detailDesc("help") Is String Then
            StartupLog.Errors.Add(src & ": method[" & i & "].help[" & j & "].helpには文字列を指定してください")
          Else
            methodHelp.AddDetail(New EditContext.MethodHelpDetail(detailDesc("param"), detailDesc("help")))
          End If
        Next
      Else
        StartupLog.Errors.Add(src & ": method[" & i & "].helpには文字列またはリストを指定してください")
      End If
    End If

    'フィールドアクセッサ
    If desc.ContainsKey("field_accessor") Then
      ' True adds the key once and False removes it, so an extension can also withdraw a built-in
      ' method from FieldAccessors; any non-Boolean value is logged and changes nothing.
      If Not TypeOf desc("field_accessor") Is Boolean Then
        StartupLog.Errors.Add(src & ": method[" & i & "].field_accessorにはブール値を指定してください")
      Else
        If CBool(desc("field_accessor")) Then
          'FieldAccessorとして登録
          If Not Me.FieldAccessors.Contains(key) Then Me.FieldAccessors.Add(key)
        Else
          If Me.FieldAccessors.Contains(key) Then Me.FieldAccessors.Remove(key)
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' 拡張オペレータのロード
  ''' </summary>
  Private Sub _LoadExtension_Operator(ByVal descs As List(Of Hashtable))

    'ヘルプ情報の準備
    If Me.OperatorHelpSet Is Nothing Then
      ' The built-in operator help is loaded only while OperatorHelpSet is still Nothing, which is
      ' the case on the constructor's single call; there is no separate SetUp step as there is for
      ' methods.
      Me.OperatorHelpSet = New EditContext.OperatorHelpSet()
      Dim operatorHelpList As ArrayList = Json.MJson.MakeArray(New StringReader(My.Resources.help_operator))
      For Each operatorDesc As Hashtable In operatorHelpList
        Me.OperatorHelpSet.Put(New EditContext.OperatorHelp(operatorDesc("key"), operatorDesc("help")))
      Next
    End If

    '拡張オペレータのロード
    Dim loadedTypes As New Dictionary(Of String, Boolean)
    ' Checks mirror the method loader: list, Hashtable, string key, and no key repeated across
    ' descriptions.
    For Each desc As Hashtable In descs
      If desc.ContainsKey("operator") Then
        If Not TypeOf desc("operator") Is ArrayList Then
          StartupLog.Errors.Add(desc("__src") & ": operatorにはリストを指定してください")
        Else
          Dim operators As ArrayList = desc("operator")
          For i As Integer = 0 To operators.Count - 1
            If Not TypeOf operators(i) Is Hashtable Then
              StartupLog.Errors.Add(desc("__src") & ": operator[" & i & "]にはハッシュを指定してください")
              Continue For
            End If
            Dim operatorDesc As Hashtable = operators(i)
            If Not operatorDesc.ContainsKey("key") Then
              StartupLog.Errors.Add(desc("__src") & ": operator[" & i & "]にはkey要素が必要です")
              Continue For
            End If
            If Not TypeOf operatorDesc("key") Is String Then
              StartupLog.Errors.Add(desc("__src") & ": operator[" & i & "].keyには文字列を指定してください")
              Continue For
            End If
            If loadedTypes.ContainsKey(operatorDesc("key")) Then
              StartupLog.Errors.Add(desc("__src") & ": Operator[" & i & "] (key=" & operatorDesc("key") & ") は重複しているため、反映されませんでした")
              Continue For
            End If
            _LoadOperatorKeys_Aux(operatorDesc, desc("__src"), i)
            StartupLog.Messages.Add("カスタムオペレータ: " & operatorDesc("key") & "を追加しました")
            loadedTypes.Add(operatorDesc("key"), True)
          Next
        End If
      End If
    Next

  End Sub
  ''' <summary>
  ''' Applies one operator entry. It reuses the help entry or creates one with no text, loads the
  ''' class into OperatorMap when a string class name is given, falls back to _DummyOperator if the
  ''' key still has no implementation, and then replaces the help text.
  ''' </summary>
  Private Sub _LoadOperatorKeys_Aux(ByVal desc As Hashtable, ByVal src As String, ByVal i As Integer)
    Dim key As String = desc("key")

    Dim operatorHelp As EditContext.OperatorHelp
    If OperatorHelpSet.Map.ContainsKey(key) Then
      operatorHelp = OperatorHelpSet.Map(key)
    Else
      operatorHelp = New EditContext.OperatorHelp(key, Nothing)
      OperatorHelpSet.Put(operatorHelp)
    End If

    'オペレータクラスのロード
    If desc.ContainsKey("class") AndAlso TypeOf desc("class") Is String Then
      Dim className As String = desc("class")
      Try
        ' A load failure is logged and leaves any existing OperatorMap entry in place.
        Dim method As IOperator = CType(Activator.CreateInstance(_FindType(className)), IOperator)
        If ReportSetting.OperatorMap.ContainsKey(key) Then
          ReportSetting.OperatorMap(key) = method
        Else
          ReportSetting.OperatorMap.Add(key, method)
        End If
        StartupLog.Messages.Add("オペレータクラス: " & className & "をロードしました")
      Catch e As Exception
        StartupLog.Errors.Add("オペレータクラス: " & className & "のロードに失敗しました" & vbCrLf & e.Message)
      End Try
    End If

    If Not ReportSetting.OperatorMap.ContainsKey(key) Then
      ReportSetting.OperatorMap.Add(key, _DummyOperator)
    End If

    'ヘルプ
    If desc.ContainsKey("help") Then
      ' Null or a string replaces the help text; any other type is logged and the previous text is
      ' kept.
      If desc("help") Is Nothing Or TypeOf desc("help") Is String Then
        operatorHelp.Help = desc("help")
      Else
        StartupLog.Errors.Add(src & ": operator[" & i & "].helpには文字列を指定してください")
      End If
    End If

  End Sub

  ''' <summary>
  ''' 拡張フォントのロード
  ''' </summary>
  Private Sub _LoadExtension_Font(ByVal descs As List(Of Hashtable))

    ' Font keys start from DesignerUtil's initial names; each valid extension font entry maps its
    ' key to a font name in RendererSetting.FontMap.
    Me.FontNames = DesignerUtil.GetInitalFontNames()

    ' As in the other loaders, a key repeated across descriptions is applied once and logged after
    ' that.
    Dim loadedTypes As New Dictionary(Of String, Boolean)
    For Each desc As Hashtable In descs
      If desc.ContainsKey("font") Then
        If Not TypeOf desc("font") Is ArrayList Then
          StartupLog.Errors.Add(desc("__src") & ": fontにはリストを指定してください")
        Else
          Dim fonts As ArrayList = desc("font")
          For i As Integer = 0 To fonts.Count - 1
            If Not TypeOf fonts(i) Is Hashtable Then
              StartupLog.Errors.Add(desc("__src") & ": font[" & i & "]にはハッシュを指定してください")
              Continue For
            End If
            Dim fontDesc As Hashtable = fonts(i)
            If Not fontDesc.ContainsKey("key") Then
              StartupLog.Errors.Add(desc("__src") & ": font[" & i & "]にはkey要素が必要です")
              Continue For
            End If
            If Not TypeOf fontDesc("key") Is String Then
              StartupLog.Errors.Add(desc("__src") & ": font[" & i & "].keyには文字列を指定してください")
              Continue For
            End If
            If loadedTypes.ContainsKey(fontDesc("key")) Then
              StartupLog.Errors.Add(desc("__src") & ": font[" & i & "] (key=" & fontDesc("key") & ") は重複しているため、反映されませんでした")
              Continue For
            End If
            _LoadFontKeys_Aux(fontDesc, desc("__src"), i)
            StartupLog.Messages.Add("カスタムフォント: " & fontDesc("key") & "を追加しました")
            loadedTypes.Add(fontDesc("key"), True)
          Next
        End If
      End If
    Next

  End Sub
  ''' <summary>
  ''' Maps a font key to a font name. Without a valid string font_name the key maps to
  ''' RendererSetting.DefaultFont, so {key: "custom1"} alone makes custom1 stand for the default
  ''' font. An existing FontMap entry for the key is overwritten, and the key is appended to
  ''' FontNames only once.
  ''' </summary>
  Private Sub _LoadFontKeys_Aux(ByVal desc As Hashtable, ByRef src As String, ByVal i As Integer)
    Dim key As String = desc("key")

    '指定されたフォントキーが示すフォントを参照（デフォルトフォントに上書き）
    Dim fontName As String = Me.RendererSetting.DefaultFont
    If desc.ContainsKey("font_name") Then
      If Not TypeOf desc("font_name") Is String Then
        StartupLog.Errors.Add(src & ": font[" & i & "].font_nameには文字列を指定してください")
      Else
        fontName = desc("font_name")
      End If
    End If

    '設定されたフォントキーが示すフォントを設定（デフォルトフォントに上書き）
    If Me.RendererSetting.FontMap.ContainsKey(key) Then
      Me.RendererSetting.FontMap(key) = fontName
    Else
      Me.RendererSetting.FontMap.Add(key, fontName)
    End If

    If Not Me.FontNames.Contains(key) Then
      Me.FontNames.Add(key)
    End If
  End Sub

  'カスタムプロパティが不正な場合falseを返す
  Private Function _IsPropValid(ByVal caption As String, ByVal prop As Hashtable) As Boolean
    ' Checks only the types of keys that are present and stops at the first problem with a single
    ' error, so a property with both a bad key and a bad ja reports only the key. Whether "key"
    ' exists at all is checked by the callers afterwards.
    If prop.ContainsKey("key") AndAlso Not TypeOf prop("key") Is String Then
      StartupLog.Errors.Add(caption & ".keyには文字列を指定してください")
      Return False
    End If
    If prop.ContainsKey("ja") AndAlso Not TypeOf prop("ja") Is String Then
      StartupLog.Errors.Add(caption & ".jaには文字列を指定してください")
      Return False
    End If
    If prop.ContainsKey("type") AndAlso Not TypeOf prop("type") Is String Then
      StartupLog.Errors.Add(caption & ".typeには文字列を指定してください")
      Return False
    End If
    If prop.ContainsKey("values") Then
      If Not TypeOf prop("values") Is ArrayList Then
        StartupLog.Errors.Add(caption & ".valuesにはリストを指定してください")
        Return False
      End If
      ' Every item of values must be a string; a single non-string item rejects the whole
      ' property.
      For Each key As Object In CType(prop("values"), ArrayList)
        If Not TypeOf key Is String Then
          StartupLog.Errors.Add(caption & ".valuesの要素には文字列を指定してください")
          Return False
        End If
      Next
    End If
    If prop.ContainsKey("ime") AndAlso Not TypeOf prop("ime") Is Boolean Then
      StartupLog.Errors.Add(caption & ".imeにはブール値を指定してください")
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' 要素タイプがこのデザイナで対応しているかを返す
  ''' </summary>
  Public Function IsKnownType(ByVal type As String) As Boolean
    ' Only meaningful after the constructor has built _ElementTypeMap; a Nothing type makes
    ' Hashtable.ContainsKey throw, which GetElementType guards against.
    Return _ElementTypeMap.ContainsKey(type)
  End Function

  ''' <summary>
  ''' 要素タイプの詳細を取得する
  ''' </summary>
  Public Function GetElementType(ByVal type As String) As Hashtable
    ' A Nothing or unknown type still yields a description, taken from DesignerUtil.GetDummyType,
    ' instead of an error.
    If type IsNot Nothing AndAlso _ElementTypeMap.ContainsKey(type) Then
      Return _ElementTypeMap(type)
    End If
    Return DesignerUtil.GetDummyType(type)
  End Function

  '外部アセンブリから型を検索
  Private Function _FindType(ByVal typeName As String) As Type
    ' Searches Assemblies in list order and returns the first match, so when two assemblies define
    ' the same full name the earlier one wins. typeName must be the namespace-qualified name that
    ' Assembly.GetType expects.
    For Each asm As System.Reflection.Assembly In Me.Assemblies
      Try
        ' Any exception from listing the assembly's types is discarded, and the lookup by name
        ' below is still attempted.
        asm.GetTypes()
      Catch e As Exception
      End Try
      Dim type As Type = asm.GetType(typeName, False)
      If type IsNot Nothing Then
        Return type
      End If
    Next
    ' Not finding the type throws; every caller catches this and records the message in
    ' StartupLog.
    Throw New Exception(typeName & "が見つかりませんでした")
  End Function

  ''' <summary>
  ''' 設定データ記述の設定
  ''' </summary>
  Private Sub _SetSettingDesc(ByVal desc As Hashtable)
    ' A Nothing description is replaced by an empty Hashtable so UpdateSettingDesc always has an
    ' object to write into. Otherwise the given Hashtable itself is kept, and later updates go
    ' into the caller's instance.
    If desc IsNot Nothing Then

      Me.SettingDesc = desc
      With Me.SettingDesc

        '最終オープンしたファイルリスト
        If .ContainsKey("recentfiles") Then
          ' Only keys that are present change a value; absent keys leave the field defaults.
          ' Values are assigned through late-bound conversion, so each must convert to its field's
          ' type, for example a numeric margin_top to Single or a Boolean for translate.
          Me.RecentFiles = .Item("recentfiles")
        End If
        If .ContainsKey("recenttourfiles") Then
          Me.RecentTourFiles = .Item("recenttourfiles")
        End If
        If .ContainsKey("recentdatafiles") Then
          Me.RecentDataFiles = .Item("recentdatafiles")
        End If
        If .ContainsKey("recentconstrings_ole") Then
          ' Stored connection strings are passed item by item through CryptUtil.DecryptConString
          ' before use; UpdateSettingDesc applies EncryptConString on the way back.
          Me.RecentConStringsOle = _DecryptConStrings(.Item("recentconstrings_ole"))
        End If
        If .ContainsKey("recentconstrings_odbc") Then
          Me.RecentConStringsOdbc = _DecryptConStrings(.Item("recentconstrings_odbc"))
        End If
        If .ContainsKey("recentqueries") Then
          Me.RecentQueries = .Item("recentqueries")
        End If

        'ディレクトリ
        If .ContainsKey("report_directory") Then
          ' The directory values are assigned as read, without checking that the folders exist.
          Me.ReportDirectory = .Item("report_directory")
        End If
        If .ContainsKey("tour_directory") Then
          Me.TourDirectory = .Item("tour_directory")
        End If
        If .ContainsKey("import_directory") Then
          Me.ImportDirectory = .Item("import_directory")
        End If
        If .ContainsKey("export_directory") Then
          Me.ExportDirectory = .Item("export_directory")
        End If
        If .ContainsKey("previewdata_directory") Then
          Me.PreviewDataDirectory = .Item("previewdata_directory")
        End If
        If .ContainsKey("sql_directory") Then
          Me.SqlDirectory = .Item("sql_directory")
        End If
        If .ContainsKey("dataimport_directory") Then
          Me.DataImportDirectory = .Item("dataimport_directory")
        End If
        If .ContainsKey("background_directory") Then
          Me.BackgroundDirectory = .Item("background_directory")
        End If
        If .ContainsKey("image_directory") Then
          Me.ImageDirectory = .Item("image_directory")
        End If

        'アンケートモード
        If .ContainsKey("enquete") Then
          Me.Enquete = .Item("enquete")
        End If

        '独自設定
        If .ContainsKey("scale_unit") Then
          Me.DesignerSetting.ScaleUnit = .Item("scale_unit")
        End If
        If .ContainsKey("margin_top") Then
          Me.DesignerSetting.MarginTop = .Item("margin_top")
        End If
        If .ContainsKey("margin_bottom") Then
          Me.DesignerSetting.MarginBottom = .Item("margin_bottom")
        End If
        If .ContainsKey("margin_left") Then
          Me.DesignerSetting.MarginLeft = .Item("margin_left")
        End If
        If .ContainsKey("margin_right") Then
          Me.DesignerSetting.MarginRight = .Item("margin_right")
        End If
        If .ContainsKey("translate") Then
          Me.DesignerSetting.Translate = .Item("translate")
        End If
        If .ContainsKey("ime") Then
          Me.DesignerSetting.ImeControl = .Item("ime")
        End If
        If .ContainsKey("ignore_unknownfield") Then
          Me.DesignerSetting.IgnoreUnknownField = .Item("ignore_unknownfield")
        End If
        If .ContainsKey("previewdata_autosave") Then
          Me.DesignerSetting.PreviewDataAutoSave = .Item("previewdata_autosave")
        End If
        If .ContainsKey("previewdata_confirm") Then
          Me.DesignerSetting.PreviewDataConfirm = .Item("previewdata_confirm")
        End If
        If .ContainsKey("skip_versioncheck") Then
          Me.DesignerSetting.SkipVersionCheck = .Item("skip_versioncheck")
        End If
        If .ContainsKey("skip_startuplog") Then
          Me.DesignerSetting.SkipStartupLog = .Item("skip_startuplog")
        End If
        If .ContainsKey("skip_wizard") Then
          Me.DesignerSetting.SkipWizard = .Item("skip_wizard")
        End If
        If .ContainsKey("pdf_heiseifont") Then
          Me.DesignerSetting.PdfHeiseiFont = .Item("pdf_heiseifont")
        End If
        If .ContainsKey("previewnoopen_on_dataload") Then
          Me.DesignerSetting.PreviewNoOpenOnDataLoad = .Item("previewnoopen_on_dataload")
        End If

        '互換性設定
        If .ContainsKey("cp_4_6_fontbold") Then
          ' Compatibility flags are assigned on the Compatibility type itself rather than on this
          ' instance, and UpdateSettingDesc reads them back from there.
          Compatibility._4_6_PdfFontBold = .Item("cp_4_6_fontbold")
        End If
        If .ContainsKey("cp_4_13_2_averagezero") Then
          Compatibility._4_13_2_AverageZero = .Item("cp_4_13_2_averagezero")
        End If
        If .ContainsKey("cp_4_32_blanksubgroup") Then
          Compatibility._4_32_BlankSubGroup = .Item("cp_4_32_blanksubgroup")
        End If
        If .ContainsKey("cp_4_34_gditextnotmeasuretrailingspaces") Then
          Compatibility._4_34_GdiTextNotMeasureTrailingSpaces = .Item("cp_4_34_gditextnotmeasuretrailingspaces")
        End If
        If .ContainsKey("cp_4_34_pdfwrapnorule") Then
          Compatibility._4_34_PdfWrapNoRule = .Item("cp_4_34_pdfwrapnorule")
        End If
        If .ContainsKey("cp_4_37_everypagealldata") Then
          Compatibility._4_37_EveryPageAllData = .Item("cp_4_37_everypagealldata")
        End If
        If .ContainsKey("cp_4_37_wrappedtextnotrim") Then
          Compatibility._4_37_WrappedTextNoTrim = .Item("cp_4_37_wrappedtextnotrim")
        End If
        If .ContainsKey("cp_4_37_imagepixelscale") Then
          Compatibility._4_37_ImagePixelScale = .Item("cp_4_37_imagepixelscale")
        End If
        If .ContainsKey("cp_4_37_typeset") Then
          Compatibility._4_37_Typeset = .Item("cp_4_37_typeset")
        End If
        If .ContainsKey("cp_5_5_valign") Then
          Compatibility._5_5_VAlign = .Item("cp_5_5_valign")
        End If

      End With
    Else
      Me.SettingDesc = New Hashtable
    End If
  End Sub
  ''' <summary>
  ''' 設定データ記述の更新
  ''' </summary>
  Public Sub UpdateSettingDesc()

    ' Writes every value back under the key _SetSettingDesc reads, so a round trip through the two
    ' methods restores the same state. Each key is written, even for values still at their
    ' defaults.
    With Me.SettingDesc

      '最終オープンしたファイルリスト
      .Item("recentfiles") = Me.RecentFiles
      .Item("recenttourfiles") = Me.RecentTourFiles
      .Item("recentdatafiles") = Me.RecentDataFiles
      ' Connection strings are stored in the form produced by CryptUtil.EncryptConString, matching
      ' the decrypting step on load.
      .Item("recentconstrings_ole") = _EncryptConStrings(Me.RecentConStringsOle)
      .Item("recentconstrings_odbc") = _EncryptConStrings(Me.RecentConStringsOdbc)
      .Item("recentqueries") = Me.RecentQueries

      'ディレクトリ
      .Item("report_directory") = Me.ReportDirectory
      .Item("tour_directory") = Me.TourDirectory
      .Item("import_directory") = Me.ImportDirectory
      .Item("export_directory") = Me.ExportDirectory
      .Item("previewdata_directory") = Me.PreviewDataDirectory
      .Item("sql_directory") = Me.SqlDirectory
      .Item("dataimport_directory") = Me.DataImportDirectory
      .Item("background_directory") = Me.BackgroundDirectory
      .Item("image_directory") = Me.ImageDirectory

      'アンケートモード
      .Item("enquete") = Me.Enquete

      '独自設定
      .Item("scale_unit") = Me.DesignerSetting.ScaleUnit
      .Item("margin_top") = Me.DesignerSetting.MarginTop
      .Item("margin_bottom") = Me.DesignerSetting.MarginBottom
      .Item("margin_left") = Me.DesignerSetting.MarginLeft
      .Item("margin_right") = Me.DesignerSetting.MarginRight
      .Item("translate") = Me.DesignerSetting.Translate
      .Item("ime") = Me.DesignerSetting.ImeControl
      .Item("previewdata_autosave") = Me.DesignerSetting.PreviewDataAutoSave
      .Item("ignore_unknownfield") = Me.DesignerSetting.IgnoreUnknownField
      .Item("previewdata_confirm") = Me.DesignerSetting.PreviewDataConfirm
      .Item("skip_versioncheck") = Me.DesignerSetting.SkipVersionCheck
      .Item("skip_startuplog") = Me.DesignerSetting.SkipStartupLog
      .Item("skip_wizard") = Me.DesignerSetting.SkipWizard
      .Item("pdf_heiseifont") = Me.DesignerSetting.PdfHeiseiFont
      .Item("previewnoopen_on_dataload") = Me.DesignerSetting.PreviewNoOpenOnDataLoad

      '互換性設定
      .Item("cp_4_6_fontbold") = Compatibility._4_6_PdfFontBold
      .Item("cp_4_13_2_averagezero") = Compatibility._4_13_2_AverageZero
      .Item("cp_4_32_blanksubgroup") = Compatibility._4_32_BlankSubGroup
      .Item("cp_4_34_gditextnotmeasuretrailingspaces") = Compatibility._4_34_GdiTextNotMeasureTrailingSpaces
      .Item("cp_4_34_pdfwrapnorule") = Compatibility._4_34_PdfWrapNoRule
      .Item("cp_4_37_everypagealldata") = Compatibility._4_37_EveryPageAllData
      .Item("cp_4_37_wrappedtextnotrim") = Compatibility._4_37_WrappedTextNoTrim
      .Item("cp_4_37_imagepixelscale") = Compatibility._4_37_ImagePixelScale
      .Item("cp_4_37_typeset") = Compatibility._4_37_Typeset
      .Item("cp_5_5_valign") = Compatibility._5_5_VAlign

    End With

  End Sub

  ''' <summary>
  ''' Maps each item through CryptUtil.EncryptConString into a new list and leaves the in-memory
  ''' list unchanged; items are read as String, and an empty list gives an empty list.
  ''' </summary>
  Private Function _EncryptConStrings(ByVal conStrings As ArrayList) As ArrayList
    Dim tokens As New ArrayList()
    For Each conString As String In conStrings
      tokens.Add(CryptUtil.EncryptConString(conString))
    Next
    Return tokens
  End Function

  ''' <summary>
  ''' Reverse of _EncryptConStrings: maps each stored token through CryptUtil.DecryptConString into
  ''' a new list.
  ''' </summary>
  Private Function _DecryptConStrings(ByVal tokens As ArrayList) As ArrayList
    Dim conStrings As New ArrayList()
    For Each token As String In tokens
      conStrings.Add(CryptUtil.DecryptConString(token))
    Next
    Return conStrings
  End Function

  ''' <summary>
  ''' 固定幅フォント情報の生成
  ''' </summary>
  Private Sub _CreateMonospacedFontDesc()
    ' Builds the monospaced_fonts list that Load puts into each report description: one record for
    ' the default font without a name, then one per FontMap key carrying "name". A record is added
    ' only when the font measures as monospaced.
    Me.MonospacedFontDesc = New ArrayList
    ' A 1x1 bitmap gives a Graphics object used only for measuring; PageUnit Point makes the
    ' measurements come out in points.
    Using g As Graphics = Graphics.FromImage(New Bitmap(1, 1))
      g.PageUnit = GraphicsUnit.Point
      Dim regular As Font = Nothing
      Try
        Dim d As Hashtable = _CreateMonospacedFontRecordDesc(Me.RendererSetting.DefaultFont, g)
        If d IsNot Nothing Then
          Me.MonospacedFontDesc.Add(d)
        End If
      Finally
        If regular IsNot Nothing Then
          regular.Dispose()
        End If
      End Try
      ' FontMap already includes extension font keys, because _LoadExtension_Font has run by the
      ' time the constructor calls this.
      For Each fontKey As String In Me.RendererSetting.FontMap.Keys
        Dim d As Hashtable = _CreateMonospacedFontRecordDesc(Me.RendererSetting.FontMap(fontKey), g)
        If d IsNot Nothing Then
          d("name") = fontKey
          Me.MonospacedFontDesc.Add(d)
        End If
      Next
    End Using
  End Sub
  ''' <summary>
  ''' Measures the font at size 1. The font counts as monospaced only if "i" and "W" measure the
  ''' same width; otherwise Nothing is returned and the caller skips it. A monospaced font gets
  ''' detail records for both its regular and bold styles.
  ''' </summary>
  Private Function _CreateMonospacedFontRecordDesc(ByVal fontName As String, ByVal g As Graphics) As Hashtable
    Dim regular As New Font(fontName, 1)
    Dim bold As New Font(fontName, 1, FontStyle.Bold)
    Dim d As Hashtable
    If g.MeasureString("i", regular).Width <> g.MeasureString("W", regular).Width Then
      d = Nothing
    Else
      d = New Hashtable() From {
        {"regular", _CreateMonospacedFontDetailDesc(regular, g)},
        {"bold", _CreateMonospacedFontDetailDesc(bold, g)}
      }
    End If
    Return d
  End Function
  ''' <summary>
  ''' MeasureString adds padding around the text, so each width is taken as the difference between
  ''' two characters and one. The width of "AA" minus "A" is the advance of one half-width letter,
  ''' and "ＡＡ" minus "Ａ" is that of one full-width letter; the row height is likewise two lines
  ''' minus one. Widths are rounded with ReportUtil.RoundUp2 and the height with
  ''' ReportUtil.RoundDown, both with -3.
  ''' </summary>
  Private Function _CreateMonospacedFontDetailDesc(ByVal font As Font, ByVal g As Graphics) As Hashtable
    Return New Hashtable() From {
      {"half_width", ReportUtil.RoundUp2(g.MeasureString("AA", font).Width - g.MeasureString("A", font).Width, -3)},
      {"full_width", ReportUtil.RoundUp2(g.MeasureString("ＡＡ", font).Width - g.MeasureString("Ａ", font).Width, -3)},
      {"row_height", ReportUtil.RoundDown(g.MeasureString("A" & vbCrLf & "A", font).Height - g.MeasureString("A", font).Height, -3)}
    }
  End Function

  ''' <summary>
  ''' 表示キャプションを返す
  ''' </summary>
  ''' <param name="caption">英語キャプション</param>
  ''' <param name="jaCaption">日本語キャプション</param>
  Public Function GetCaption(ByVal caption As String, ByVal jaCaption As String) As String
    ' The Japanese caption is used only when Translate is on and one is given; otherwise the
    ' English caption is returned, even if it is Nothing.
    If Me.DesignerSetting.Translate AndAlso jaCaption IsNot Nothing Then
      Return jaCaption
    Else
      Return caption
    End If
  End Function

  ''' <summary>
  ''' レポートの新規作成
  ''' </summary>
  Public Sub NewReport()
    ' Load receives the result of DesignerUtil.CloneDesc when DefaultReportDesc was supplied,
    ' rather than DefaultReportDesc itself, and otherwise DesignerUtil.GetInitialReportDesc built
    ' from the current designer settings. Passing Nothing as the path leaves the new report
    ' without a file.
    Dim reportDesc As Hashtable
    If Me.DefaultReportDesc IsNot Nothing Then
      reportDesc = DesignerUtil.CloneDesc(Me.DefaultReportDesc)
    Else
      reportDesc = DesignerUtil.GetInitialReportDesc(Me.DesignerSetting)
    End If
    '新しいレポートをロード
    Load(reportDesc, Nothing)
  End Sub
  ''' <summary>
  ''' レポートを読み込む
  ''' </summary>
  Public Sub Load(ByVal desc As Hashtable, ByVal path As String)
    ' Load edits the given description: DesignerUtil.RemoveTrialElement runs on it, and its
    ' "monospaced_fonts" entry is replaced with this environment's measurements before
    ' ReportDesign is built over the shared ReportSetting.
    DesignerUtil.RemoveTrialElement(desc)

    desc.Item("monospaced_fonts") = Me.MonospacedFontDesc
    Me.ReportDesign = New ReportDesign(desc, Me.ReportSetting)
    ' A Nothing path clears ReportFilePath but keeps ReportDirectory, the recent list and
    ' ReportFileWriteTime.
    SetReportFilePath(path)

    ' The map is emptied before rebuilding because CreateAlternativeContentMap carries selections
    ' over from the current map; starting empty means every flagged group of the new report starts
    ' at its first content.
    Me.AlternativeContentMap = New Dictionary(Of GroupDesign, ContentDesign)
    Me.CreateAlternativeContentMap()
  End Sub
  ''' <summary>
  ''' レポートファイルパスの設定
  ''' </summary>
  Public Sub SetReportFilePath(ByVal path As String)
    ' A non-Nothing path also becomes the current ReportDirectory and moves to the front of
    ' RecentFiles.
    Me.ReportFilePath = path
    If path IsNot Nothing Then
      Me.ReportDirectory = IO.Path.GetDirectoryName(Me.ReportFilePath)
      AddToRecentFiles(path)
    End If
    UpdateWriteTime()
  End Sub
  ''' <summary>
  ''' プレビューファイルパスの設定
  ''' </summary>
  Public Sub SetPreviewDataFilePath(ByVal path As String)
    ' The preview data path is recorded in RecentDataFiles, and its folder becomes
    ' PreviewDataDirectory.
    Me.PreviewDataFilePath = path
    AddToRecentDataFiles(path)
    Me.PreviewDataDirectory = IO.Path.GetDirectoryName(path)
  End Sub

  ''' <summary>
  ''' ファイルの更新時間を取得する
  ''' </summary>
  Public Sub UpdateWriteTime()
    ' Reads the current last write time of ReportFilePath from the file system; nothing changes
    ' while the report has no file.
    If Me.ReportFilePath IsNot Nothing Then
      Me.ReportFileWriteTime = File.GetLastWriteTime(Me.ReportFilePath)
    End If
  End Sub
  ''' <summary>
  ''' ファイルを最近開いたファイルに追加
  ''' </summary>
  Public Sub AddToRecentFiles(ByVal path As String)
    ' Moves path to the front and copies older entries after it, skipping equal ones and stopping
    ' at RECENT_ENTRY_MAX. Example: [a, b, c] plus b gives [b, a, c]; a full list of 20 plus a new
    ' x keeps x and the first 19 old entries. Equals compares strings exactly, so paths that
    ' differ only in letter case are kept as separate entries.
    Dim backup As ArrayList = Me.RecentFiles
    Me.RecentFiles = New ArrayList()
    Me.RecentFiles.Add(path)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentFiles.Count >= Environment.RECENT_ENTRY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(path) Then
        Me.RecentFiles.Add(backup(i))
      End If
    Next
  End Sub
  ''' <summary>
  ''' 最近開いたツアーファイルに追加
  ''' </summary>
  Public Sub AddToRecentLearningTourFiles(ByVal path As String)
    ' Same move-to-front rule as AddToRecentFiles, applied to RecentTourFiles.
    Dim backup As ArrayList = Me.RecentTourFiles
    Me.RecentTourFiles = New ArrayList()
    Me.RecentTourFiles.Add(path)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentTourFiles.Count >= Environment.RECENT_ENTRY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(path) Then
        Me.RecentTourFiles.Add(backup(i))
      End If
    Next
  End Sub
  ''' <summary>
  ''' プレビューデータファイルを最近開いたファイルに追加
  ''' </summary>
  Public Sub AddToRecentDataFiles(ByVal path As String)
    ' Same move-to-front rule, capped at RECENT_ENTRY_MAX.
    Dim backup As ArrayList = Me.RecentDataFiles
    Me.RecentDataFiles = New ArrayList()
    Me.RecentDataFiles.Add(path)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentDataFiles.Count >= Environment.RECENT_ENTRY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(path) Then
        Me.RecentDataFiles.Add(backup(i))
      End If
    Next
  End Sub
  ''' <summary>
  ''' プレビューデータ接続文字列(ole)を最近開いたファイルに追加
  ''' </summary>
  Public Sub AddToRecentConStringOle(ByVal path As String)
    ' Same rule for the OLE connection string list, which UpdateSettingDesc passes through
    ' _EncryptConStrings when saving.
    Dim backup As ArrayList = Me.RecentConStringsOle
    Me.RecentConStringsOle = New ArrayList()
    Me.RecentConStringsOle.Add(path)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentConStringsOle.Count >= Environment.RECENT_ENTRY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(path) Then
        Me.RecentConStringsOle.Add(backup(i))
      End If
    Next
  End Sub
  ''' <summary>
  ''' プレビューデータ接続文字列(odbc)を最近開いたファイルに追加
  ''' </summary>
  Public Sub AddToRecentConStringOdbc(ByVal path As String)
    ' Same rule for the ODBC connection string list.
    Dim backup As ArrayList = Me.RecentConStringsOdbc
    Me.RecentConStringsOdbc = New ArrayList()
    Me.RecentConStringsOdbc.Add(path)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentConStringsOdbc.Count >= Environment.RECENT_ENTRY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(path) Then
        Me.RecentConStringsOdbc.Add(backup(i))
      End If
    Next
  End Sub
  ''' <summary>
  ''' クエリ文字列を最近開いたファイルに追加
  ''' </summary>
  Public Sub AddToRecentQuery(ByVal query As String)
    ' Same move-to-front rule as the file lists, but with the larger RECENT_QUERY_MAX cap of 100.
    Dim backup As ArrayList = Me.RecentQueries
    Me.RecentQueries = New ArrayList()
    Me.RecentQueries.Add(query)
    For i As Integer = 0 To backup.Count - 1
      If Me.RecentQueries.Count >= Environment.RECENT_QUERY_MAX Then
        Exit For
      End If
      If Not backup(i).Equals(query) Then
        Me.RecentQueries.Add(backup(i))
      End If
    Next
  End Sub

  ''' <summary>
  ''' 代替コンテンツの作成
  ''' </summary>
  Public Sub CreateAlternativeContentMap()
    ' Rebuilds the map from the current ReportDesign while keeping the content already chosen for
    ' any group that is still flagged; groups whose flag was turned off disappear from the map.
    Dim originalMap As Dictionary(Of GroupDesign, ContentDesign) = Me.AlternativeContentMap
    Me.AlternativeContentMap = New Dictionary(Of GroupDesign, ContentDesign)
    _CreateAlternativeContentMap_aux(Me.ReportDesign.GroupDesign, originalMap)
  End Sub
  ''' <summary>
  ''' CreateAlternativeContentMapの補助
  ''' </summary>
  Private Sub _CreateAlternativeContentMap_aux(ByVal groupDesign As GroupDesign, ByVal originalMap As Dictionary(Of GroupDesign, ContentDesign))
    ' A group keeps its previous selection only if the same GroupDesign key is found in the old
    ' map. A newly flagged group starts at ContentDesigns(0), so it needs at least one content.
    If CBool(groupDesign.Desc("alternative_content")) Then
      If originalMap.ContainsKey(groupDesign) Then
        Me.AlternativeContentMap.Add(groupDesign, originalMap(groupDesign))
      Else
        '代替コンテンツフラグがONに設定された場合
        Me.AlternativeContentMap.Add(groupDesign, groupDesign.ContentDesigns(0))
      End If
    End If
    ' Recurses into each content's nested group, so flagged groups at any depth are collected.
    For Each contentDesign As ContentDesign In groupDesign.ContentDesigns
      If contentDesign.GroupDesign IsNot Nothing Then
        _CreateAlternativeContentMap_aux(contentDesign.GroupDesign, originalMap)
      End If
    Next
  End Sub

  ''' <summary>
  ''' シリアル登録
  ''' </summary>
  Public Function Regist(ByVal serialNo As String, ByVal token As String) As ERegistResult
    ' Decodes the expiry month from the serial and token with CryptUtil.DecryptExpiryDate. The
    ' result must be six characters: the first four parse as the year and the last two as the
    ' month, giving the first day of that month. Any exception, such as non-digits or a month of
    ' 13, returns INVALID.
    Dim newLimitMonth As Date
    Try
      Dim yyyymm As String = CryptUtil.DecryptExpiryDate(serialNo, token)
      If yyyymm.Length <> 6 Then
        Return ERegistResult.INVALID
      End If
      newLimitMonth = New Date(CInt(yyyymm.Substring(0, 4)), CInt(yyyymm.Substring(4)), 1)
    Catch e As Exception
      Return ERegistResult.INVALID
    End Try
    ' The check works month by month: an expiry equal to the current month is accepted, and an
    ' earlier month is OBSOLETE.
    If New Date(Year(Now), Month(Now), 1) > newLimitMonth Then
      Return ERegistResult.OBSOLETE
    End If
    ' Once registered, a serial whose expiry is earlier than the stored one is refused, so
    ' registration cannot shorten the limit; during the trial any expiry not already past is
    ' accepted.
    If Not Me.Trial AndAlso (Me.LimitMonth > newLimitMonth) Then
      Return ERegistResult.OBSOLETE
    End If
    ' Only a VALID result changes state; SerialNo is not assigned here.
    Me.LimitMonth = newLimitMonth
    Me.Trial = False
    Return ERegistResult.VALID
  End Function

End Class
