/*
 * Builds a counts PDF for the categories the user ticks, with a title and options for separate
 * pages and club fee. CategoriesSource shows Categories, and CheckCategoryCommand flips the tick
 * of SelectedCategory. CreatePrint matches the ticked rows against the context's categories by Id.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using System.Windows.Input;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

public class CountsViewModel : PrintViewModel
{
    public ICommand CheckCategoryCommand { get; }

    public ListCollectionView CategoriesSource { get; }

    public ObservableCollection<CategoryItem> Categories { get; } = [];

    public CountsViewModel()
    {
        CategoriesSource = new ListCollectionView(Categories);

        // The command can run only while a category is selected, and running it toggles that row's
        // tick.
        CheckCategoryCommand = new RelayCommand(_ => SelectedCategory.IsChecked = !SelectedCategory.IsChecked,
                                                _ => SelectedCategory is not null);
    }

    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public bool SeparatePages
    {
        get => GetValue(() => SeparatePages);
        set => SetValue(() => SeparatePages, value);
    }

    public bool PrintClubFee
    {
        get => GetValue(() => PrintClubFee);
        set => SetValue(() => PrintClubFee, value);
    }

    public CategoryItem SelectedCategory
    {
        get => GetValue(() => SelectedCategory);
        set => SetValue(() => SelectedCategory, value);
    }

    #endregion

    #region Embedded class

    public class CategoryItem(long id, string shortName, string name, Gender gender)
        : ListItemBase<CategoryItem>
    {
        public long Id { get; } = id;

        public string ShortName { get; } = shortName;

        public string Name { get; } = name;

        public Gender Gender { get; } = gender;

        private bool _isChecked;

        public bool IsChecked
        {
            get => _isChecked;
            set
            {
                // Setting the same value again returns early, so no notification is raised.
                if (value == _isChecked)
                    return;

                _isChecked = value;
                NotifyPropertyChanged();
            }
        }

        /// <summary>
        /// Equal Ids give equal hashes, so this agrees with Equals.
        /// </summary>
        public override int GetHashCode()
            => (int)Id;

        protected override bool Equals(CategoryItem obj)
            => Id == obj.Id;
    }

    #endregion

    protected override PdfPrintBase CreatePrint()
    {
        // The context's own category order is kept, not the order of the rows. A category whose
        // row is unticked or absent is left out, so no ticks give an empty list.
        var categories = Context.Categories.Where(c => Categories.Any(x => x.IsChecked && x.Id == c.Id)).ToList();

        return new PdfCounts(categories, Title, PageSetting, SeparatePages, PrintClubFee);
    }
}
