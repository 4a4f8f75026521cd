Imports WaterCost.UpdateFoundation

' Windows Forms under Mono is not thread-safe: the tests that show forms must not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormMainTests
    <Fact>
    Public Sub StartShowsTheRationSetToInstall()
        Using form As New FormMain()
            form.Show()
            Assert.Equal("示例软件：" & constval.FoundationName, form.Text)
            Assert.Equal("安装：" & constval.FoundationName, form.Controls("LabelRationName").Text)
            Assert.NotNull(form.Icon)
        End Using
    End Sub
End Class
