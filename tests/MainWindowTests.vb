''' <summary>The main window: Form1 started as the program starts it, its tabs, lists and toolbar.</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowStartsOnTheFirstTabAndEveryTabCanBeSelected()
        UiThread.Run(Sub()
                         Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
                         f.Show()
                         Application.DoEvents()
                         Try
                             Assert.True(f.Visible)
                             Assert.Equal(0, f.TabControl1.SelectedIndex)
                             Assert.Equal(7, f.TabControl1.TabPages.Count)
                             Dim Pages() As TabPage = {f.TabPage1, f.TabPage2, f.TabPage3, f.TabPage12, f.TabPage7, f.TabPage8, f.TabPage10}
                             Dim Lists() As ListView = {f.ListView1, f.ListView9, f.ListView7, f.ListView3, f.ListView4, f.ListView5}
                             For i As Integer = 0 To 6
                                 Assert.Same(Pages(i), f.TabControl1.TabPages(i))
                                 If i < 6 Then Assert.Same(Pages(i), Lists(i).Parent)
                             Next
                             Assert.True(f.ListView1.CheckBoxes And f.ListView9.CheckBoxes And f.ListView7.CheckBoxes And f.ListView3.CheckBoxes And f.ListView4.CheckBoxes)
                             Assert.False(f.ListView5.MultiSelect)
                             ' Form1_Load built the columns and put the Scan host on the toolbar.
                             Assert.Equal(4, f.ListView1.Columns.Count)
                             Assert.IsType(Of ColHeader)(f.ListView1.Columns(0))
                             Assert.True(f.ToolStrip1.Items.OfType(Of ToolStripControlHost)().Any(Function(h) h.Control Is f.ScanButton))
                             Assert.True(f.ToolStripButton1.Visible)
                             Assert.NotNull(f.Icon)
                             ' The tabs the program selects itself (Start1Click does the same) and
                             ' SetCTRL lays out each one's toolbar and status bar.
                             For i As Integer = 0 To 6
                                 f.TabControl1.SelectedIndex = i
                                 f.SetCTRL(i)
                                 Application.DoEvents()
                                 Assert.Same(Pages(i), f.TabControl1.SelectedTab)
                             Next
                             Assert.True(f.ToolStripLabel7.Visible)
                             f.TabControl1.SelectedIndex = 5
                             f.SetCTRL(5)
                             Assert.True(f.ToolStripLabel6.Visible)
                             Assert.True(f.ToolStripDropDownButton1.Visible)
                         Finally
                             ' Closing the window ends the process (Form1_FormClosing kills it), so
                             ' the test only disposes it.
                             f.Dispose()
                             Application.DoEvents()
                         End Try
                         Assert.True(f.IsDisposed)
                     End Sub)
    End Sub

End Class
