Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Threading

Public Module Program

    <STAThread()> _
    Public Sub Main()
        PrepareRuntime()
        Application.EnableVisualStyles()
        Dim dataFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ClinicDataFile"))
        Application.Run(New ShellForm(dataFile))
    End Sub

    ''' <summary>
    ''' The culture the program is written for (the module formats money with "{0:C}"), and under Mono the data
    ''' binding fixes.
    ''' </summary>
    Public Sub PrepareRuntime()
        Dim culture As New CultureInfo("en-US")
        CultureInfo.DefaultThreadCurrentCulture = culture
        CultureInfo.DefaultThreadCurrentUICulture = culture
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        MonoWinForms.Apply()
    End Sub

End Module
