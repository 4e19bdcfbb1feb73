namespace RalteVik.PrintPageLayout;

/// <summary>
/// The print layout editor window that diploma serializers read from and fill. Its screen is not
/// part of this library; only the type the serializer interface names is kept here.
/// </summary>
public class PrintSettingsWindow
{
}
