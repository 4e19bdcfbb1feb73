/*
 * An editable swimming stroke row whose properties are all stored through ViewModelBase's
 * GetValue/SetValue and checked with data annotations. This class does not decide whether
 * ShortName is unique: the owning list assigns ValidateNameFunc, and the static ValidateUniqueName
 * reaches that delegate through the validation context.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other
{
    public class StrokeViewModel : ViewModelBase
    {
        /// <summary>
        /// If this is left null, the uniqueness check passes, because null?.Invoke yields null,
        /// which is not equal to false.
        /// </summary>
        public Func<string, bool> ValidateNameFunc { get; set; }

        [Required(ErrorMessage = "Pole je povinné")]
        public string Name
        {
            get { return GetValue(() => Name); }
            set { SetValue(() => Name, value); }
        }

        /// <summary>
        /// Required and the custom uniqueness check both apply, so an empty ShortName fails
        /// Required whatever the delegate returns.
        /// </summary>
        [Required(ErrorMessage = "Pole je povinné")]
        [CustomValidation(typeof(StrokeViewModel), nameof(ValidateUniqueName), ErrorMessage = "Zkratka plaveckého způsobu musí být unikátní")]
        public string ShortName
        {
            get { return GetValue(() => ShortName); }
            set { SetValue(() => ShortName, value); }
        }

        /// <summary>
        /// MaxLength(1) caps the length at one character, and Required rejects an empty value, so
        /// exactly one character is accepted.
        /// </summary>
        [Required(ErrorMessage = "Pole je povinné")]
        [MaxLength(1, ErrorMessage = "Musí mít jeden znak")]
        public string ExportName
        {
            get { return GetValue(() => ExportName); }
            set { SetValue(() => ExportName, value); }
        }

        public bool IsSystem
        {
            get { return GetValue(() => IsSystem); }
            set { SetValue(() => IsSystem, value); }
        }

        public bool IsFinaType
        {
            get { return GetValue(() => IsFinaType); }
            set { SetValue(() => IsFinaType, value); }
        }

        public bool IsMastersType
        {
            get { return GetValue(() => IsMastersType); }
            set { SetValue(() => IsMastersType, value); }
        }

        public bool IsFinswimmingType
        {
            get { return GetValue(() => IsFinswimmingType); }
            set { SetValue(() => IsFinswimmingType, value); }
        }

        public bool IsNew
        {
            get { return GetValue(() => IsNew); }
            set { SetValue(() => IsNew, value); }
        }

        public bool IsDeleted
        {
            get { return GetValue(() => IsDeleted); }
            set { SetValue(() => IsDeleted, value); }
        }

        /// <summary>
        /// The validation framework calls this with the candidate ShortName. context.ObjectInstance
        /// must be a StrokeViewModel or the cast throws. Only an explicit false from the delegate
        /// produces the error; true or a missing delegate gives Success.
        /// </summary>
        public static ValidationResult ValidateUniqueName(string name, ValidationContext context)
        {
            var viewModel = (StrokeViewModel)context.ObjectInstance;
            return viewModel.ValidateNameFunc?.Invoke(name) == false ? new ValidationResult("Jméno plaveckého způsobu již existuje") : ValidationResult.Success;
        }
    }
}
