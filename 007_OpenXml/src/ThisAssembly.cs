using System;
using System.CodeDom.Compiler;
using System.Diagnostics.CodeAnalysis;
[ExcludeFromCodeCoverage]
[GeneratedCode("Nerdbank.GitVersioning.Tasks", "3.9.50.28654")]
internal static class ThisAssembly {
    /// <summary>The version of the assembly.</summary>
    internal const string AssemblyVersion = "4.3.0.0";
    /// <summary>The version of the file.</summary>
    internal const string AssemblyFileVersion = "4.3.18.32503";
    /// <summary>The informational version of the product.</summary>
    internal const string AssemblyInformationalVersion = "4.3.18+7ef737510c";
    /// <summary>The name of the assembly.</summary>
    internal const string AssemblyName = "RalteVik.OpenXml";
    /// <summary>The title to use for the assembly.</summary>
    internal const string AssemblyTitle = "RalteVik.OpenXml";
    /// <summary>The build configuration.</summary>
    internal const string AssemblyConfiguration = "Release";
    /// <summary>A value indicating whether this build is coming from an official release branch.</summary>
    internal const bool IsPublicRelease = true;
    /// <summary>A value indicating whether this build is prepared for prerelease.</summary>
    internal const bool IsPrerelease = false;
    /// <summary>The revision information for the build.</summary>
    internal const string GitCommitId = "7ef737510cbc98757ecf5f524b5cc35f8a058014";

    /// <summary>The default namespace.</summary>
    internal const string RootNamespace = "RalteVik.OpenXml";

    /// <summary>The UTC date of the last commit in the repo.</summary>
    internal static readonly DateTime GitCommitDate = new DateTime(639248060420000000, DateTimeKind.Utc);
    /// <summary>The UTC author date of the last commit in the repo.</summary>
    internal static readonly DateTime GitCommitAuthorDate = new DateTime(639248060420000000, DateTimeKind.Utc);
}
