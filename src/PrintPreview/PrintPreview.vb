Imports System.Windows.Forms
Imports System.Reflection


Namespace PrintPreview
Partial Public Class PrintPreview
    Inherits Windows.Forms.PrintPreviewDialog
    ' Attributes to use toolstrip and page counter
    Private btnPrint As ToolStripButton
    Private nudPageCounter As NumericUpDown

    '*****************************************************************
    Public Sub New()
        ' Use reflection to gain access to the following privates
        ' fields on the dialog...

        ' Toostrip that contains buttons like print , zoom, etc...
        Dim fieldToolStripInfo As FieldInfo
        Dim fieldPageCounterInfo As FieldInfo

        Dim t As Type = GetType(PrintPreviewDialog)
        ' The field is private to .NET's PrintPreviewDialog.
        fieldToolStripInfo = t.GetField("toolStrip1", BindingFlags.Instance Or BindingFlags.NonPublic)

        ' Mono's dialog has no such field: its first control is a ToolBar whose first button prints.
        If fieldToolStripInfo Is Nothing Then
            Dim toolBar As ToolBar = CType(Controls(0), ToolBar)
            AddHandler toolBar.ButtonClick, Sub(sender, e) If e.Button Is toolBar.Buttons(0) Then PrintPreview_Click(sender, e)
            Exit Sub
        End If

        ' ToolStrip that contains button like next page, previews page, etc...
        Dim toolStrip As ToolStrip = CType(fieldToolStripInfo.GetValue(Me), ToolStrip)

        ' Gain access to the built-in print button from the toolstrip
        Dim btnOldPrint As ToolStripButton = CType(toolStrip.Items(0), ToolStripButton)

        ' The built-in button prints at once; hiding it leaves only the button that asks first.
        btnOldPrint.Visible = False

        ' Create a new print button
        btnPrint = New ToolStripButton
        btnPrint.ToolTipText = btnOldPrint.ToolTipText

        btnPrint.ImageIndex = 0

        ' Insert the button on the toolstrip
        toolStrip.Items.Insert(0, btnPrint)

        ' Add the event handler to the the new print button
        AddHandler btnPrint.Click, AddressOf PrintPreview_Click

        ' Gain access to page counter, so you can update it
        fieldPageCounterInfo = t.GetField("pageCounter", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' Kept so the displayed page number can be updated.
        nudPageCounter = CType(fieldPageCounterInfo.GetValue(Me), NumericUpDown)
    End Sub

    Public Sub PrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim PrintDialog1 As New PrintDialog

        PrintDialog1.AllowCurrentPage = True
        PrintDialog1.AllowSelection = True
        PrintDialog1.AllowSomePages = True
        PrintDialog1.ShowNetwork = True

        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            ' Document must already be set or this throws; Cancel prints nothing.
            Document.PrinterSettings = PrintDialog1.PrinterSettings
            ' Mono's preview leaves its own preview controller on the document: print through the
            ' standard one with its status dialog, .NET's default.
            Document.PrintController = New PrintControllerWithStatusDialog(New Printing.StandardPrintController)
            Document.Print()
        End If
    End Sub
End Class
End Namespace
