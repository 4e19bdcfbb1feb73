/*
 * Gathers the settings for a printed list of clubs: a title, a one- or multi-column layout, and
 * flags for which club details to include. CreatePrint passes them with the page setting to
 * PdfClubs. No club data is held here; the model carries options only.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ClubsViewModel : PrintViewModel
    {
        #region -- Public properties -------------------------------------------

        public string Title
        {
            get => GetValue<string>(() => Title);
            set => SetValue(() => Title, value);
        }

        public ColumnsType ColumnsCount
        {
            get => GetValue<ColumnsType>(() => ColumnsCount);
            set
            {
                SetValue(() => ColumnsCount, value);
                // OneColumn is true only for ColumnsType.One, and every other value gives false.
                // ColumnsCount itself never reaches the print; only this derived flag does.
                OneColumn = (value == ColumnsType.One);
            }
        }

        /// <summary>
        /// It can also be set on its own, and then it no longer follows ColumnsCount. CreatePrint
        /// uses this value.
        /// </summary>
        public bool OneColumn
        {
            get => GetValue<bool>(() => OneColumn);
            set => SetValue(() => OneColumn, value);
        }

        public bool PrintShortName
        {
            get => GetValue<bool>(() => PrintShortName);
            set => SetValue(() => PrintShortName, value);
        }

        public bool PrintName
        {
            get => GetValue<bool>(() => PrintName);
            set => SetValue(() => PrintName, value);
        }

        public bool PrintCountry
        {
            get => GetValue<bool>(() => PrintCountry);
            set => SetValue(() => PrintCountry, value);
        }

        public bool PrintAddress
        {
            get => GetValue<bool>(() => PrintAddress);
            set => SetValue(() => PrintAddress, value);
        }

        public bool PrintContact
        {
            get => GetValue<bool>(() => PrintContact);
            set => SetValue(() => PrintContact, value);
        }

        public bool PrintEmail
        {
            get => GetValue<bool>(() => PrintEmail);
            set => SetValue(() => PrintEmail, value);
        }

        public bool PrintPhone
        {
            get => GetValue<bool>(() => PrintPhone);
            set => SetValue(() => PrintPhone, value);
        }

        public bool PrintWebUrl
        {
            get => GetValue<bool>(() => PrintWebUrl);
            set => SetValue(() => PrintWebUrl, value);
        }

        public bool PrintRegion
        {
            get => GetValue<bool>(() => PrintRegion);
            set => SetValue(() => PrintRegion, value);
        }
        #endregion

        #region -- Constructors ------------------------------------------------

        /// <summary>
        /// No defaults are set here. Initial values are whatever GetValue returns for a property
        /// that has never been set.
        /// </summary>
        public ClubsViewModel()
        {
        }
        #endregion

        /// <summary>
        /// The ten bool arguments are matched by position alone, so their order here must follow
        /// the order PdfClubs expects.
        /// </summary>
        protected override PdfPrintBase CreatePrint() =>
            new PdfClubs(Title, PageSetting, OneColumn, PrintShortName, PrintName, PrintCountry, PrintAddress, PrintContact,
                PrintEmail, PrintPhone, PrintWebUrl, PrintRegion);
    }
}
