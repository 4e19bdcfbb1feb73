/*
 * Collects a license id and a user name for registration and shows fixed Czech help text with a
 * link to license management. RegisterCommand hands the whole view model to RegisterAction and
 * closes the view through CloseCommand only when that action returns true.
 */
using System.Windows.Input;

using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class RegisterLicenseViewModel : ViewModelBase
{
    public ICommand RegisterCommand { get; }

    public Func<RegisterLicenseViewModel, Task<bool>>? RegisterAction { get; set; }

    public string LicenseId
    {
        get => GetValue(() => LicenseId);
        set => SetValue(() => LicenseId, value);
    }

    public string UserName
    {
        get => GetValue(() => UserName);
        set => SetValue(() => UserName, value);
    }

    public string ManageLicense { get => "Správa licencí na webu"; }
    public string ManageLicenseUrl { get => "https://vendor.example/User/LicenseList"; }
    public string Note
    {
        get => "ID licence se zobrazí po vyřízení objednávky licence na webových stránkách www.vendor.example v sekci licence.\r\n" +
               "Uživatelské jméno musí být unikátní.";
    }

    public RegisterLicenseViewModel()
    {
        RegisterCommand = new AsyncCommand<RegisterLicenseViewModel>(Register);
    }

    /// <summary>
    /// With no RegisterAction, or when it returns false, the view stays open with its input intact.
    /// The command parameter is used only as the argument passed to CloseCommand.
    /// </summary>
    private async Task Register(RegisterLicenseViewModel parameter)
    {
        if (RegisterAction != null)
            if (await RegisterAction(this))
                CloseCommand.Execute(parameter);
    }
}
