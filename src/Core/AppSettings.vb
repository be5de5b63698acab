Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' The settings of Web.config that the data layer reads.
    ''' </summary>
    Public Class AppSettings
        Public ReadOnly Property ConnectionString() As String
            Get
                Return System.Configuration.ConfigurationManager.ConnectionStrings("CAS").ConnectionString
            End Get
        End Property
    End Class

End Namespace
