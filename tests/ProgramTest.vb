<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The test host runs from the SDK's folder, so the program's paths that hang on the exe's folder
''' are pointed at the tests' output folder, which holds the same files.
''' </summary>
Public MustInherit Class ProgramTest
    Protected Shared ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
    Protected Shared ReadOnly ShopsDir As String = BinDir & "\店铺数据"

    Shared Sub New()
        ' The tests run in an application domain of their own, and there Mono's System.Web, the first
        ' time it is used (the shop search encodes with HttpUtility), puts its web configuration in
        ' place of the config file, so appSettings come back empty. It is woken once here and the
        ' file's configuration is put back, as the program has it in its own domain.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim manager = GetType(Configuration.ConfigurationManager)
        Dim fileConfig = manager.GetField("configSystem", flags).GetValue(Nothing)
        Web.HttpUtility.UrlEncode("店", Text.Encoding.UTF8)
        manager.GetMethod("ChangeConfigurationSystem", flags).Invoke(Nothing, {fileConfig})
    End Sub

    Protected Sub New()
        ShopDBManage._DBPath = ShopsDir
        CatchShop._DBPath = ShopsDir
        Dim folderOf = Function(t As Type, name As String) t.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        folderOf(GetType(LogManage), "strpath").SetValue(Nothing, BinDir & "\下载日记")
        folderOf(GetType(catmanage), "_DBPath").SetValue(Nothing, BinDir & "\cats.mdb")
    End Sub

    ''' <summary>Answers the next file dialog the program opens with this file name (Nothing: cancels it).</summary>
    Protected Shared Sub AnswerFileDialog(ByVal fileName As String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f.AcceptButton Is Button AndAlso f.Controls.OfType(Of ComboBox).Any())
                               If dlg Is Nothing Then Return
                               t.Stop()
                               If fileName Is Nothing Then
                                   dlg.Close()
                               Else
                                   dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = fileName
                                   CType(dlg.AcceptButton, Button).PerformClick()
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>A new shop file made the way the program makes one, in a fresh folder.</summary>
    Protected Function NewShop(ByVal nick As String, Optional ByVal url As String = "http://shop1.taobao.com/") As String
        Dim folder = ShopsDir & "\t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        IO.Directory.CreateDirectory(folder)
        Return ShopDBManage.CreateShop(folder, nick, url)
    End Function
End Class
