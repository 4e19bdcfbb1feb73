/*
 * Fills the text parameters of a points diploma for one individual points result. Each main text
 * of the page setting gets a parameter array chosen by its print category, and the array's
 * positions are the indexes that text formatting refers to. The points value is either the time
 * summary or the FINA points, depending on the result's settings. The writer supplies the current
 * page number.
 */
using System.Collections.Generic;

using DataModel.Pdf.Base;

using iTextSharp.text.pdf;

namespace DataModel.Pdf
{
  public class PdfIndividualPointsDiploma : PdfDiplomaBase<IndividualPointsResult>
  {
    public PdfIndividualPointsDiploma(PageSetting pageSetting, List<IndividualPointsResult> results) :
      base(pageSetting.PaperSize, pageSetting, results)
    {
    }

    protected override void SetParameters(IndividualPointsResult result, PdfWriter writer)
    {
      // The value is typed as object so that it can hold either kind of value.
      object fina = result.Settings.IndividualPointsType == IndividualPoints.TimesSummary ? result.TimeSummary : result.FinaPoints;

      foreach (var printText in PageSetting.MainTexts)
      {
        // Array order matters: for example, for Club the short name is index 0 and the full name
        // is index 1, and for Category the same name fills both indexes.
        printText.Parameters = printText.Category switch
        {
          PrintCategory.StaticText =>
          [
          ],

          PrintCategory.CompetitorName => GetCompetitorNameParameters(result.Competitor, printText),

          PrintCategory.DateTime =>
          [
            System.DateTime.Now.ToString(printText.DateTimeFormat),
          ],

          PrintCategory.Club =>
          [
            result.Competitor.Club.ShortName,
            result.Competitor.Club.Name,
          ],

          PrintCategory.Position =>
          [
            result.Position,
          ],

          PrintCategory.Category =>
          [
            result.CategoryName,
            result.CategoryName,
          ],

          PrintCategory.FinaPoints =>
          [
            fina,
            result.MastersPointsText,
          ],

          PrintCategory.PageNumber =>
          [
            writer.PageNumber,
          ],

          _ =>
          [
          ],
        };
      }
    }

    private object[] GetCompetitorNameParameters(Competitor competitor, PrintText printText)
    {
      // The indexes are 0 full name, 1 first name, 2 upper-case last name, 3 birth year, 4 club
      // short name and 5 club name.
      var parameters = new object[]
      {
        competitor.FullName,
        competitor.FirstName,
        competitor.LastName.ToUpper(),
        competitor.BirthYear,
        competitor.Club.ShortName,
        competitor.Club.Name,
      };

      // Using the competitor-name category clears any CompetitorsText on this print text.
      printText.CompetitorsText = null;

      return parameters;
    }
  }
}
