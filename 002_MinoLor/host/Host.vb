' The host application's part: MinoLorHost DISI|Bio|Viewer [message file] [Property=Value ...]
' creates the interface, sets each named property, sets Msg to the file's bytes, calls Execute
' and prints the reply.
Module Host
    <STAThread>
    Sub Main(args As String())
        Dim target As Object = Activator.CreateInstance(Type.GetType("MinoLor.Interfaces." & args(0) & "Interface, MinoLor", True, True))
        For Each arg As String In args.Skip(1)
            Dim pair As String() = arg.Split("="c)
            If pair.Length = 2 Then
                Dim prop As Reflection.PropertyInfo = target.GetType().GetProperty(pair(0))
                prop.SetValue(target, If(prop.PropertyType.IsEnum, [Enum].Parse(prop.PropertyType, pair(1)), Convert.ChangeType(pair(1), prop.PropertyType)))
            Else
                target.Msg = IO.File.ReadAllBytes(arg)
            End If
        Next
        Console.WriteLine(target.Execute())
    End Sub
End Module
