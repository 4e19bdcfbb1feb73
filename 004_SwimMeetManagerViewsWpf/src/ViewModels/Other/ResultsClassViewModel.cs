/*
 * Holds names and point thresholds for three performance classes. DataAnnotations attributes carry
 * the Czech validation messages: names are required and at most 10 characters, and points must lie
 * between 1 and 2000 inclusive.
 */
using System.ComponentModel.DataAnnotations;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ResultsClassViewModel : ViewModelBase
{
    /// <summary>
    /// MaxLength counts string characters, so a 10-character name passes and an 11-character name
    /// fails. Required rejects null and, by default, empty or whitespace-only text.
    /// </summary>
    [Required(ErrorMessage = "Pole je povinné")]
    [MaxLength(10, ErrorMessage = "Délka jména výkonnostní třídy může mít maximálně 10 znaků.")]
    public string FirstClassName
    {
        get => GetValue(() => FirstClassName);
        set => SetValue(() => FirstClassName, value);
    }

    [Required(ErrorMessage = "Pole je povinné")]
    [MaxLength(10, ErrorMessage = "Délka jména výkonnostní třídy může mít maximálně 10 znaků.")]
    public string SecondClassName
    {
        get => GetValue(() => SecondClassName);
        set => SetValue(() => SecondClassName, value);
    }

    [Required(ErrorMessage = "Pole je povinné")]
    [MaxLength(10, ErrorMessage = "Délka jména výkonnostní třídy může mít maximálně 10 znaků.")]
    public string ThirdClassName
    {
        get => GetValue(() => ThirdClassName);
        set => SetValue(() => ThirdClassName, value);
    }

    /// <summary>
    /// Required never fails on a non-nullable int. Range does the real check: it rejects the
    /// default 0 and anything above 2000. Nothing here requires the three thresholds to be in any
    /// order.
    /// </summary>
    [Required(ErrorMessage = "Pole je povinné")]
    [Range(1, 2000, ErrorMessage = "Počet bodů výkonnostní třídy musí být v intervalu 1 - 2000 bodů")]
    public int FirstClassPoints
    {
        get => GetValue(() => FirstClassPoints);
        set => SetValue(() => FirstClassPoints, value);
    }

    [Required(ErrorMessage = "Pole je povinné")]
    [Range(1, 2000, ErrorMessage = "Počet bodů výkonnostní třídy musí být v intervalu 1 - 2000 bodů")]
    public int SecondClassPoints
    {
        get => GetValue(() => SecondClassPoints);
        set => SetValue(() => SecondClassPoints, value);
    }

    [Required(ErrorMessage = "Pole je povinné")]
    [Range(1, 2000, ErrorMessage = "Počet bodů výkonnostní třídy musí být v intervalu 1 - 2000 bodů")]
    public int ThirdClassPoints
    {
        get => GetValue(() => ThirdClassPoints);
        set => SetValue(() => ThirdClassPoints, value);
    }

}
