Public Class FormVersion

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)

        ' The executing assembly must carry all three attributes, because GetCustomAttribute
        ' returns Nothing when one is absent and the property reads below would then throw.
        Dim aat1 As System.Reflection.AssemblyDescriptionAttribute = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
        Dim aat2 As System.Reflection.AssemblyCompanyAttribute = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyCompanyAttribute)), System.Reflection.AssemblyCompanyAttribute)
        Dim aat3 As System.Reflection.AssemblyCopyrightAttribute = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyCopyrightAttribute)), System.Reflection.AssemblyCopyrightAttribute)

        ' トータルのバージョン情報
        Dim ver As New System.Text.StringBuilder()

        '名称と説明を追加する
        ver.Append(aat1.Description)
        ver.Append(vbCrLf)
        ver.Append(aat2.Company)
        ver.Append(vbCrLf)
        ver.Append(aat3.Copyright)
        ver.Append(vbCrLf)
        ver.Append("Version : " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString())
        Label1.Text = ver.ToString

    End Sub
End Class
