' The main window as the start makes it, with its workspace loaded behind the evaluation notice and the
' first tab's tips on the tips bar.
<Collection("app")>
Public Class WorkspaceTests

    Private ReadOnly App As AppFixture

    Public Sub New(ByVal app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub Start_LoadsPluginsActionsAndFormats()
        Assert.Contains(MideBex.AppState.Encoders.Values, Function(encoder) encoder.Name.Contains("JPEG") OrElse encoder.DefaultExtension = ".jpg")
        Assert.NotNull(MideBex.AppState.DefaultEncoder)
        Assert.Contains(MideBex.AppState.ActionTypes.Values, Function(type) type Is GetType(Actions.Layers.Layer))
        Dim galleryNames As List(Of String) = App.Run(Function() App.Form.slct.SubItems.Cast(Of DevComponents.DotNetBar.BaseItem)().Select(Function(item) item.Text).ToList())
        ' The built-in actions and the two of one name in two categories that the test assembly (beside App.exe, so loaded as a
        ' plug-in) holds, in the order of their categories.
        Assert.Equal({"Layer", "Widen", "Resize", "Widen"}, galleryNames)
        ' The list's first entry, then the built-in codec's six encoders (all images, BMP, PNG, GIF, JPEG, TIFF).
        Assert.Equal(7, App.Run(Function() App.Form.OutputEncoderComboBox.Items.Count))
        Assert.True(App.NoticeAnswered)
        Assert.False(App.Run(Function() Application.OpenForms.OfType(Of MideBex.EvaluationExpiredForm)().Any(Function(notice) notice.Visible)))
        Assert.Contains(App.TipAtStart, App.FirstTabTips)
    End Sub

End Class
