/*
 * Window that lists an array of ConfigItem rows in a data grid and passes each committed text edit
 * to the UpdateConfig callback. The grid stays empty until Init is called, since only Init sets
 * its ItemsSource.
 */
using SwimMeetManager.Views.Wpf.ViewModels.OnlineResults;
using System;
using System.Windows;
using System.Windows.Controls;

namespace SwimMeetManager.Views.Wpf.Views;

/// <summary>
/// Interaction logic for OnlineResultsConfigView.xaml
/// </summary>
public partial class OnlineResultsConfigView : Window
{
  public Action<ConfigItem, string> UpdateConfig { get; set; }

  public OnlineResultsConfigView()
  {
    InitializeComponent();
  }

  public void Init(ConfigItem[] items)
  {
    dg.ItemsSource = items;
    dg.CellEditEnding += (_, e) =>
    {
      if (e.Row.Item is ConfigItem configItem &&
      e.EditAction == DataGridEditAction.Commit &&
      (e.EditingElement as TextBox) is TextBox textBox)
      {
        // Runs only for a committed edit whose editor is a TextBox, so cancelled edits and
        // non-text editors never get here. Nothing happens when no callback is set.
        UpdateConfig?.Invoke(configItem, textBox.Text);
      }
    };
  }
}
