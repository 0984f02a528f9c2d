''' <summary>
''' Datos de contacto del soporte técnico.
''' </summary>
Public Class Soporte

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub

End Class
