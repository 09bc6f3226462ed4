' Builds handles to resources embedded in the executing assembly, so controls can load images by
' file name through GetImage.
Imports Gizmox.WebGUI.Common.Resources

Friend Class MyResources

    Friend Const DadosSensiveisLargeFileName As String = "dados_sensiveis_large_gray.png"
    Friend Const DadosSensiveisSmallFileName As String = "dados_sensiveis_small_gray.png"
    Friend Const VisualizarFileName As String = "Visualizar.jpg"

    ''' <summary>
    ''' Captured once for the class, so every handle refers to this assembly and names must match
    ''' its embedded resources.
    ''' </summary>
    Private Shared ass As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

    Friend Shared Function GetImage(imageName As String) As AssemblyResourceHandle
        Return GetHandle(imageName)
    End Function

    Private Shared Function GetHandle(file As String) As AssemblyResourceHandle
        Return New AssemblyResourceHandle(ass, file)
    End Function

End Class
