// T2: the rules of Torlador.ErrorHelper.
using System;
using System.Linq;
using System.Text.RegularExpressions;
using Torlador;
using Torlador.ErrorCodeListService;
using Xunit;

public class ErrorHelperTests
{
    [Fact]
    public void MessageInEitherLanguage()
    {
        // The second argument picks Arabic when true. The English text keeps its trailing space.
        Assert.Equal("The specified product has already been sold. ", ErrorHelper.GetErrorMessage("10204", false));
        Assert.Equal(".المنتج المحدد قد تم بيعه سابقاً", ErrorHelper.GetErrorMessage("10204", true));
    }

    [Fact]
    public void MissingArabicFallsBackToEnglish()
    {
        // Code 10600 has no Arabic text, so both the Arabic lookup and the combined form give the
        // English text alone, with no separator.
        Assert.Equal("Gtin must be 14 Character", ErrorHelper.GetErrorMessage("10600", true));
        Assert.Equal("Gtin must be 14 Character", ErrorHelper.GetArEnErrorMessage("10600"));
    }

    [Fact]
    public void SingleQuotesAreDoubled()
    {
        // Apostrophes come back doubled, as in SQL string literals. The combined form puts the
        // Arabic text first, then two newlines, then the English text.
        Assert.Equal("The product is registered in another pharmacy''s stock ", ErrorHelper.GetErrorMessage("10209", false));
        Assert.Equal(".المنتج مسجل في مخزون صيدلية أخرى" + Environment.NewLine + Environment.NewLine + "The product is registered in another pharmacy''s stock ",
            ErrorHelper.GetArEnErrorMessage("10209"));
    }

    [Fact]
    public void UnknownCodeGivesEmptyText()
    {
        // An unknown code gives an empty string in both forms.
        Assert.Equal("", ErrorHelper.GetErrorMessage("12345", false));
        Assert.Equal("", ErrorHelper.GetArEnErrorMessage("12345"));
    }

    [Fact]
    public void TableQueryHasOneRowPerCode()
    {
        var query = ErrorHelper.GetErrorTableQuery();
        // Rows are joined by UNION ALL on its own line, so splitting on that separator gives one
        // row per entry in ErrorHelper.Errors. The first row is code 00000, and code 80508, which
        // has no Arabic text, repeats its English text as ArCaption.
        var rows = query.Split(new[] { Environment.NewLine + "UNION ALL" + Environment.NewLine }, StringSplitOptions.None);
        Assert.Equal(ErrorHelper.Errors.Count, rows.Length);
        Assert.Equal("SELECT '00000' AS Id, N'.العملية التي تم تنفيذها على المنتج ناجحة' AS ArCaption, N'The operation performed on the product is successful.' AS EnCaption", rows[0]);
        Assert.Contains("SELECT '10209' AS Id, N'.المنتج مسجل في مخزون صيدلية أخرى' AS ArCaption, N'The product is registered in another pharmacy''s stock ' AS EnCaption", rows);
        Assert.Contains("SELECT '80508' AS Id, N'You have an uncompleted operation, wait it to finish.' AS ArCaption, N'You have an uncompleted operation, wait it to finish.' AS EnCaption", rows);
    }

    [Fact]
    public void DictionaryItemsTextDropsDoubleQuotes()
    {
        // These DTOs hold descriptions in order, English first and Arabic second, and code 80508
        // has only the English one.
        var errors = new[]
        {
            new errorDto { CODE = "11012", ERRORCODEDESC = new[] { new errorCodeDescDto { DESCRIPTION = "Enter \"BN\"" }, new errorCodeDescDto { DESCRIPTION = "أدخل \"BN\"" } } },
            new errorDto { CODE = "80508", ERRORCODEDESC = new[] { new errorCodeDescDto { DESCRIPTION = "Wait" } } },
        };
        // Each code becomes one dictionary initializer line ending in a comma and a newline.
        // Double quotes inside descriptions are removed, and a missing Arabic description becomes
        // an empty string.
        Assert.Equal(@"{ ""11012"", new Error( ""11012"" , ""Enter BN"" , ""أدخل BN"") }," + Environment.NewLine
            + @"{ ""80508"", new Error( ""80508"" , ""Wait"" , """") }," + Environment.NewLine, ErrorHelper.GetErrorDictionaryItemsText(errors));
    }
}
