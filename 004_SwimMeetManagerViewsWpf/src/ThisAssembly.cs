[System.CodeDom.Compiler.GeneratedCode("Nerdbank.GitVersioning.Tasks", "3.9.50.28654")]
[System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
internal static class ThisAssembly {
    internal const string AssemblyConfiguration = "Release";
    internal const string AssemblyFileVersion = "4.3.18.32503";
    internal const string AssemblyInformationalVersion = "4.3.18+7ef737510c";
    internal const string AssemblyName = "SwimMeetManager.Views.Wpf";
    internal const string AssemblyTitle = "SwimMeetManager.Views.Wpf";
    internal const string AssemblyVersion = "4.3.0.0";
    internal const string GitCommitId = "7ef737510cbc98757ecf5f524b5cc35f8a058014";
    internal const bool IsPrerelease = false;
    internal const bool IsPublicRelease = true;
    internal const string RootNamespace = "SwimMeetManager.Views.Wpf";
    internal static readonly System.DateTime GitCommitAuthorDate = new System.DateTime(639248060420000000L, System.DateTimeKind.Utc);
    internal static readonly System.DateTime GitCommitDate = new System.DateTime(639248060420000000L, System.DateTimeKind.Utc);
}
