/*
 * Defines how a PrintSettingsWindow's settings are saved and loaded back, with images returned
 * through a callback.
 */
using System;
using RalteVik.PrintPageLayout.ViewModels;

namespace RalteVik.PrintPageLayout.Serialization;

public interface IDiplomaSerializer
{
    void Serialize(PrintSettingsWindow window);

    /// <summary>
    /// Loaded PrintImage objects go to addImageAction instead of being returned.
    /// </summary>
    void Deserialize(PrintSettingsWindow window, Action<PrintImage> addImageAction);
}
