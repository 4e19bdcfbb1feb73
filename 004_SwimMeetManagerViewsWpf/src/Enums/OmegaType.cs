namespace SwimMeetManager.Views.Wpf.Enums;

/// <summary>
/// The Omega timing system whose result files are read: ARES (one file per heat, named by the
/// file name pattern) or Quantum.
/// </summary>
public enum OmegaType
{
    Ares,
    Quantum
}
