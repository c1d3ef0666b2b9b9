Imports System.Windows.Forms
Imports BrareNo

' Die Formulare von BrareNo.exe: Designer, Ressourcen und die PureComponents-Steuerelemente.
Public Class FormularTests

    <Fact>
    Public Sub Jedes_Formular_laesst_sich_erzeugen()
        ' Nur erzeugen (InitializeComponent), nicht zeigen: viele Load-Ereignisse brauchen eine Anmeldung.
        Dim formulare = GetType(frmLogin).Assembly.GetTypes().Where(Function(t) GetType(Form).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing).ToList()
        Dim fehler As New List(Of String)
        For Each t In formulare
            Try
                CType(Activator.CreateInstance(t), Form).Dispose()
            Catch ex As Exception
                ' Activator.CreateInstance wraps constructor exceptions in a
                ' TargetInvocationException, so the inner exception names the real cause.
                Dim grund = If(ex.InnerException, ex)
                fehler.Add(t.Name & ": " & grund.GetType.Name & ": " & grund.Message)
            End Try
        Next
        ' The lower bound of 40 makes the test fail if the reflection filter finds almost no
        ' forms, instead of passing with an empty list.
        Assert.True(formulare.Count > 40, formulare.Count & " Formulare")
        Assert.True(fehler.Count = 0, String.Join(vbLf, fehler))
    End Sub

End Class
