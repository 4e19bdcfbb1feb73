using System;
using SwimMeetManager.Core.Data;

namespace SwimMeetManager.Core.Services;

/// <summary>
/// Contract for user-facing dialogs. Message methods take FormattableString, so an implementation
/// receives the format and its arguments separately rather than one pre-built string. The exception
/// overload of ShowError takes a plain optional string instead. Callers must handle three kinds of
/// cancel results. ShowQuestion returns null when the user chooses Cancel, so a bare true/false
/// check treats Cancel like No. ShowOpenFile, ShowSaveFile and ShowOpenDirectory return null when
/// cancelled. ShowOpenFiles returns an empty array instead of null, and its elements are typed as
/// nullable.
/// </summary>
public interface IDialogService
{
    /// <summary>
    /// Wyświetla standardową wiadomość z przyciskiem OK.
    /// </summary>
    /// <param name="message">Treść wiadomości.</param>
    void ShowInfo(FormattableString message);

    /// <summary>
    /// Wyświetla wiadomość ostrzegawczą (z ikoną trójkąta) z przyciskiem OK.
    /// </summary>
    /// <param name="message">Treść wiadomości.</param>
    void ShowWarning(FormattableString message);

    /// <summary>
    /// Wyświetla wiadomość o błędzie krytycznym (z ikoną krzyżyka) z przyciskiem OK.
    /// </summary>
    /// <param name="message">Treść wiadomości.</param>
    void ShowError(FormattableString message);

    /// <summary>
    /// Wyświetla błąd na podstawie obiektu Exception, uwzględniając szczegóły wyjątków wewnętrznych.
    /// </summary>
    /// <param name="ex">Obiekt wyjątku do przetworzenia.</param>
    /// <param name="message">Opcjonalny tytuł lub wstęp do komunikatu błędu.</param>
    void ShowError(Exception ex, string? message = null);

    /// <summary>
    /// Wyświetla pytanie z opcjami Tak, Nie oraz Anuluj.
    /// </summary>
    /// <param name="message">Treść wiadomości.</param>
    /// <returns>
    /// <c>true</c> jeśli użytkownik wybrał "Tak"; 
    /// <c>false</c> jeśli użytkownik wybrał "Nie"; 
    /// <c>null</c> jeśli użytkownik wybrał "Anuluj".
    /// </returns>
    bool? ShowQuestion(FormattableString message);

    /// <summary>
    /// Otwiera okno dialogowe do wyboru pojedynczego pliku do odczytu.
    /// </summary>
    /// <param name="filters">Lista filtrów plików (np. Excel, XML).</param>
    /// <returns>Ścieżka do wybranego pliku lub null, jeśli anulowano.</returns>
    string? ShowOpenFile(params FileFilter[] filters);

    /// <summary>
    /// Otwiera okno dialogowe do wyboru wielu plików do odczytu.
    /// </summary>
    /// <param name="filters">Lista filtrów plików.</param>
    /// <returns>Tablica ścieżek do wybranych plików lub pusta tablica, jeśli anulowano.</returns>
    string?[] ShowOpenFiles(params FileFilter[] filters);

    /// <summary>
    /// Otwiera okno dialogowe do wybrania miejsca i nazwy pliku do zapisu danych.
    /// </summary>
    /// <param name="filters">Lista filtrów plików.</param>
    /// <returns>Ścieżka utworzona dla zapisywanego dokumentu lub null, jeśli anulowano.</returns>
    string? ShowSaveFile(params FileFilter[] filters);

    /// <summary>
    /// Otwiera okno dialogowe zapisu pliku z predefiniowaną nazwą domyślną.
    /// </summary>
    /// <param name="fileName">Sugerowana nazwa pliku (bez ścieżki).</param>
    /// <param name="filters">Lista filtrów plików.</param>
    /// <returns>Pełna ścieżka do wybranego pliku lub null, jeśli anulowano.</returns>
    string? ShowSaveFile(string fileName, params FileFilter[] filters);

    /// <summary>
    /// Otwiera okno dialogowe do wyboru folderu.
    /// </summary>
    /// <param name="selectedPath">Ścieżka, która będzie początkowo wybrana w drzewie folderów.</param>
    /// <returns>Ścieżka do wybranego folderu lub null, jeśli anulowano.</returns>
    string? ShowOpenDirectory(string? selectedPath = null);
}
