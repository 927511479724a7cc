' Dialog for typing an element's position and size. The constructor fills four text boxes from the
' element designer's region, with X and Y taken as the smaller edge coordinates. Validating
' handlers put back the region's current value when the input is unusable. OK rebuilds a region
' from the boxes and commits it through the element designer, but only if some box's text changed
' after construction.
Imports jp.co.systembase.report.component

Public Class FmEditLayout

    Public ElementDesigner As ElementDesigner

#Region "再定義"
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal elementDesigner As ElementDesigner)
        InitializeComponent()

        Me.ElementDesigner = elementDesigner

        Dim region As Region = elementDesigner.GetRegion
        TxtX.Text = Math.Min(region.Left, region.Right)
        TxtY.Text = Math.Min(region.Top, region.Bottom)
        TxtWidth.Text = region.GetWidth
        TxtHeight.Text = region.GetHeight

        ' Reset after the constructor's own text assignments, because those raise TextChanged and
        ' would otherwise leave it True.
        _Changed = False
    End Sub
#End Region

#Region "private"
    Private Sub _TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtX.TextChanged, _
                                                                TxtY.TextChanged, _
                                                                TxtWidth.TextChanged, _
                                                                TxtHeight.TextChanged
        _Changed = True
    End Sub

    '検証--------------------------------------
    Private Sub TxtX_Validating(ByVal sender As Object, _
                                ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtX.Validating

        ' A non-numeric or negative value is replaced by the region's current visual left edge.
        If Not IsNumeric(TxtX.Text) OrElse _
           CType(TxtX.Text, Single) < 0 Then
            TxtX.Text = Math.Min(ElementDesigner.GetRegion().Left, ElementDesigner.GetRegion().Right)
        End If

    End Sub

    ''' <summary>
    ''' Like X, Y rejects any negative value; width and height accept negatives only for reversible
    ''' element types.
    ''' </summary>
    Private Sub TxtY_Validating(ByVal sender As Object, _
                                ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtY.Validating

        If Not IsNumeric(TxtY.Text) OrElse _
           CType(TxtY.Text, Single) < 0 Then
            TxtY.Text = Math.Min(ElementDesigner.GetRegion().Top, ElementDesigner.GetRegion().Bottom)
        End If

    End Sub

    Private Sub TxtWidth_Validating(ByVal sender As Object, _
                                    ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtWidth.Validating

        ' The "reversible" entry of the element's type description is kept as an Object and used
        ' in a late-bound Not ... And test. When it is True, a negative width typed by the user is
        ' kept; otherwise the region's current width is put back.
        Dim Reversible As Object = _
               ElementDesigner.ContentDesigner.Designer.Controller.Env.GetElementType( _
                    ElementDesigner.ElementDesc("type"))("reversible")

        If Not IsNumeric(TxtWidth.Text) Then
            TxtWidth.Text = ElementDesigner.GetRegion.GetWidth
        Else
            If Not Reversible And _
                CType(TxtWidth.Text, Single) < 0 Then

                TxtWidth.Text = ElementDesigner.GetRegion.GetWidth
            End If
        End If
    End Sub

    Private Sub TxtHeight_Validating(ByVal sender As Object, _
                                     ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtHeight.Validating

        Dim Reversible As Object = _
               ElementDesigner.ContentDesigner.Designer.Controller.Env.GetElementType( _
                    ElementDesigner.ElementDesc("type"))("reversible")

        If Not IsNumeric(TxtHeight.Text) Then
            TxtHeight.Text = ElementDesigner.GetRegion.GetHeight
        Else
            If Not Reversible And _
                CType(TxtHeight.Text, Single) < 0 Then

                TxtHeight.Text = ElementDesigner.GetRegion.GetHeight
            End If
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' With no change, OK only closes the dialog and commits nothing.
        If _Changed Then
            Dim region As Region = ElementDesigner.GetRegion
            Dim w As Single = CType(TxtWidth.Text, Single)
            Dim h As Single = CType(TxtHeight.Text, Single)
            ' A negative size is rebuilt so the typed X stays the smaller coordinate. Example:
            ' X=10, width -30 gives Left = 10 - (-30) = 40 and Right = 40 + (-30) = 10, so Left >
            ' Right keeps the reversed direction. With width 30, Left = 10 and Right = 40.
            region.Left = CType(TxtX.Text, Single) - _
                            IIf(w < 0, w, 0)
            region.Top = CType(TxtY.Text, Single) - _
                            IIf(h < 0, h, 0)
            region.Right = region.Left + w
            region.Bottom = region.Top + h
            ' UpdateLayout merges the rebuilt region into the element's existing "layout" entry,
            ' and the commit runs inside a DESIGN-mode update block.
            Using iobs As IDesignerObserver = ElementDesigner.ContentDesigner.Designer.Controller.UpdateBlock(Controller.EUpdateMode.DESIGN)
                ElementDesigner.CommitLayout( _
                    ElementDesigner.ContentDesigner.UpdateLayout( _
                        ElementDesigner.ElementDesc("layout"), region))
            End Using
        End If

        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        Me.Close()
    End Sub

#End Region


#Region "member"
    ''' <summary>
    ''' Set by any text change in the four boxes, including the values that the Validating handlers
    ''' put back.
    ''' </summary>
    Private _Changed As Boolean

#End Region
End Class
