' Edits a font group (name, size, bold, italic, underline) and summarizes it. The DefaultFont flag
' decides whether initial and inherited values come from the report's font or from nothing.
Imports System.Collections

Imports systembase.table

''' <summary>
''' FontProperties の概要の説明です
''' </summary>
Public Class FontProperties
    Inherits SubProperties

    ''' <summary>
    ''' When true, the initial description and the unset summary ignore the report-level font.
    ''' </summary>
    Public DefaultFont As Boolean

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String _
    )
        Me.New(record, key, jaCaption, False)
    End Sub

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String, _
        ByVal defaultFont As Boolean _
    )
        MyBase.New(record, key, jaCaption)
        Me.DefaultFont = defaultFont
    End Sub

    Public Overrides Function GetInitialDesc() As Hashtable
        If DefaultFont Then
            Return MyBase.GetInitialDesc()
        End If

        ' Otherwise a new font starts from the report design's "font" entry, passed through
        ' CloneDesc, when that entry exists.
        Dim reportDesc As Hashtable = PropertyTable.Controller.Env.ReportDesign.Desc

        If reportDesc.ContainsKey("font") Then
            Return CType(DesignerUtil.CloneDesc(reportDesc("font")), Hashtable)
        Else
            Return MyBase.GetInitialDesc()
        End If
    End Function

    Public Overrides Sub SetUpDetail()
        With Record.Child
            SetUpFontNameProperty(.AddRecord(), "name", "フォント名", PropertyTable.Controller.Env.FontNames)
            SetUpProperty(.AddRecord(), "size", "フォントサイズ", MPropertyUtil.GetNumSchema())
            SetUpCheckProperty(.AddRecord(), "bold", "太字")
            SetUpCheckProperty(.AddRecord(), "italic", "イタリック")
            SetUpCheckProperty(.AddRecord(), "underline", "下線")
        End With
    End Sub
    ''' <summary>
    ''' A set description shows its own values, with bracketed defaults for a missing name or size.
    ''' Example: no name, size 12 and bold gives "[gothic] 12pt B". An unset description shows the
    ''' inherited font wholly in brackets, such as "[gothic 10pt]" when DefaultFont is true.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Dim value As String = ""
        If Desc IsNot Nothing Then
            If Desc.ContainsKey("name") Then
                value &= Desc("name")
            Else
                value &= "[gothic]"
            End If
            If Desc.ContainsKey("size") Then
                value &= " " & Desc("size") & "pt"
            Else
                value &= " [10pt]"
            End If
            value &= styleSummary(Desc)
        Else
            Dim originFontDesc As Hashtable
            If DefaultFont Then
                originFontDesc = New Hashtable()
            Else
                originFontDesc = DesignerUtil.GetDefaultFontDesc(PropertyTable.Controller.Env.ReportDesign)
            End If

            value &= "["
            If originFontDesc.ContainsKey("name") Then
                value &= originFontDesc("name")
            Else
                value &= "gothic"
            End If
            If originFontDesc.ContainsKey("size") Then
                value &= " " & originFontDesc("size") & "pt"
            Else
                value &= " 10pt"
            End If
            value &= styleSummary(originFontDesc)
            value &= "]"
        End If
        Return value
    End Function

    Private Function styleSummary(ByVal d As Hashtable) As String
        Dim value As String = Nothing

        If CBool(d("bold")) Then
            value &= "B"
        End If
        If CBool(d("italic")) Then
            value &= "I"
        End If
        If CBool(d("underline")) Then
            value &= "U"
        End If

        If value IsNot Nothing Then
            Return " " & value
        Else
            Return ""
        End If
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("font")(key))
    End Function

End Class
