Option Compare Text

' The toolbox, menus and diagram take their pictures from the program's resources.
Public Class ResourcesTests

    <Fact>
    Public Sub PicturesAndIconsLoadFromTheProgramResources()
        Dim pic As Bitmap = CodeBase.My.Resources.AddLoss_AreaChange00
        Assert.NotNull(pic)
        Assert.True(pic.Width > 0)
        ' The generated Resources class exposes its resources as non-public static properties, so
        ' these binding flags list them all; the first Icon-typed one is then read with no
        ' instance.
        Dim names = GetType(CodeBase.My.Resources.Resources).GetProperties(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim icons = names.Where(Function(p) p.PropertyType Is GetType(Icon)).ToList()
        Assert.NotEmpty(icons)
        Assert.NotNull(icons(0).GetValue(Nothing))
    End Sub

End Class
