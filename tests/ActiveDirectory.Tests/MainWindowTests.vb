<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainWindowTests
    <Fact>
    Public Sub OpensOnExportAndEachButtonBringsItsPanelToTheFront()
        Using main As New MyAdPort()
            ' Boxes shown while the form loads are closed on another thread, and Forget clears
            ' earlier ones so the final check sees only this test's boxes.
            Ui.StartClosingMessageBoxes()
            Ui.Settle()
            Ui.Forget()
            main.Show()
            ' Pending messages are processed so the form's load handling has placed its first
            ' panel before it is inspected.
            Application.DoEvents()
            ' Index 0 is the panel in front, where each button is expected to put its own panel.
            Assert.IsType(Of pc_export)(main.Panel1.Controls(0))
            main.btn_Import.PerformClick()
            Assert.IsType(Of pc_import)(main.Panel1.Controls(0))
            main.btn_ImportGroups.PerformClick()
            Assert.IsType(Of pc_importgroups)(main.Panel1.Controls(0))
            main.btn_Extra.PerformClick()
            Assert.IsType(Of pc_extra)(main.Panel1.Controls(0))
            main.btn_Export.PerformClick()
            Assert.IsType(Of pc_export)(main.Panel1.Controls(0))
            Assert.Empty(Ui.Messages())
        End Using
    End Sub
End Class
