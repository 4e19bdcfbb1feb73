namespace SwimMeetManager.Core;

/// <summary>
/// The build configuration the program was compiled in (the solution builds all its projects in one
/// configuration).
/// </summary>
public static class Env
{
#if DEBUG
    public static bool IsDebug => true;
#else
    public static bool IsDebug => false;
#endif

    public static bool IsRelease => !IsDebug;
}
