/*
 * Checks the objects the demos bind their editors to. ValueValidation keeps text values that fall
 * inside the range given to its constructor, and it announces each one. It throws an
 * ArgumentException for text outside that range, ignores text that does not parse, and
 * GetValueString strips formatted currency text. DataBindingData raises PropertyChanged under each
 * property's own name. Notices records the announced names, and Get and Set reach a property by
 * name, so each theory covers all three text properties. The constructor fixes the culture to
 * en-US so that "$500.25" and "1,000.01" parse the same way on every machine.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using QuickStartProjects.CSharp;
using Xunit;

namespace QuickStartProjects.Tests
{
    /// <summary>
    /// The objects that the Validation and Data Binding demos bind their editors to.
    /// </summary>
    public class BindingSourceTests
    {
        public BindingSourceTests()
        {
            CultureInfo.CurrentCulture = new CultureInfo("en-US");
        }

        static List<string> Notices(INotifyPropertyChanged source)
        {
            List<string> names = new List<string>();
            // The list fills as events arrive, so it holds only changes made after this call.
            source.PropertyChanged += (sender, e) => names.Add(e.PropertyName);
            return names;
        }

        static string Get(ValueValidation validation, string property)
        {
            return (string)typeof(ValueValidation).GetProperty(property).GetValue(validation);
        }

        static void Set(ValueValidation validation, string property, string value)
        {
            try
            {
                typeof(ValueValidation).GetProperty(property).SetValue(validation, value);
            }
            catch (System.Reflection.TargetInvocationException e)
            {
                // Reflection wraps an exception thrown by a setter in TargetInvocationException.
                // Throwing the inner one lets Assert.Throws<ArgumentException> see the setter's
                // own exception.
                throw e.InnerException;
            }
        }

        [Theory]
        [InlineData("TextValue", "500")]
        [InlineData("TextValueFixedPoint", "500.25")]
        [InlineData("TextValueCurrency", "$500.25")]
        public void ValidationKeepsAValueInsideTheRangeAndAnnouncesIt(string property, string text)
        {
            ValueValidation validation = new ValueValidation(100, 1000);
            List<string> notices = Notices(validation);

            Set(validation, property, text);

            Assert.Equal(text, Get(validation, property));
            Assert.Equal(new[] { property }, notices);
        }

        [Theory]
        [InlineData("TextValue")]
        [InlineData("TextValueFixedPoint")]
        [InlineData("TextValueCurrency")]
        public void ValidationRejectsAValueOutsideTheRangeAndKeepsTheLastValidOne(string property)
        {
            ValueValidation validation = new ValueValidation(100, 1000);
            // A valid value is stored first, and the subscription comes after it, so the notices
            // list can only show changes caused by the rejected sets below.
            Set(validation, property, "500");
            List<string> notices = Notices(validation);

            // "99" is under the minimum of 100, "1,000.01" is over 1000 once the en-US group
            // separator is read, and "-500" is under the minimum; text that does not parse throws
            // nothing.
            Assert.Equal("Value is less than the Minimum value!", Assert.Throws<ArgumentException>(() => Set(validation, property, "99")).Message);
            Assert.Equal("Value is greater than the Maximum value!", Assert.Throws<ArgumentException>(() => Set(validation, property, "1,000.01")).Message);
            Assert.Equal("Value is less than the Minimum value!", Assert.Throws<ArgumentException>(() => Set(validation, property, "-500")).Message);
            Set(validation, property, "not a number");

            // After every rejection the last valid text stays in place, and no change is
            // announced.
            Assert.Equal("500", Get(validation, property));
            Assert.Empty(notices);
        }

        [Fact]
        public void CurrencyTextIsReducedToDigitsAndTheSeparator()
        {
            // Only digits, the minus sign and the given decimal separator survive, and the
            // separator comes out as "."; "1.234,50 €" with "," gives "1234.50". Passing false
            // drops the separator as well, so "$1,234.50" becomes "123450".
            Assert.Equal("1234.50", ValueValidation.GetValueString("$1,234.50", ".", true));
            Assert.Equal("1234.50", ValueValidation.GetValueString("1.234,50 €", ",", true));
            Assert.Equal("123450", ValueValidation.GetValueString("$1,234.50", ".", false));
            Assert.Equal("-5.00", ValueValidation.GetValueString("-$5.00", ".", true));
        }

        /// <summary>
        /// The Number editor's Text is plain invariant text; the Currency editor's text is
        /// formatted in the current culture.
        /// </summary>
        [Fact]
        public void ValidationReadsTheEditorsTextInACommaCulture()
        {
            // The constructor restores en-US for the next test, since each test gets a new
            // instance.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            ValueValidation validation = new ValueValidation(0, 100);

            // "12.5" must be kept as twelve and a half rather than read with the German ","
            // separator, while "12,50 €" is read in de-DE; both lie within 0 to 100.
            Set(validation, "TextValue", "12.5");
            Set(validation, "TextValueCurrency", "12,50 €");

            Assert.Equal("12.5", validation.TextValue);
            Assert.Equal("12,50 €", validation.TextValueCurrency);
        }

        [Fact]
        public void DataBindingDataAnnouncesEachValueUnderItsOwnName()
        {
            DataBindingData data = new DataBindingData();
            List<string> notices = Notices(data);

            data.TextValue = "12.5";
            data.TextValueCurrency = "$7.00";
            data.TextValueDateTime = new DateTime(2020, 2, 29);

            // Each setter raises exactly one notice, in the order of the assignments.
            Assert.Equal(new[] { "TextValue", "TextValueCurrency", "TextValueDateTime" }, notices);
            Assert.Equal("12.5", data.TextValue);
            Assert.Equal("$7.00", data.TextValueCurrency);
            Assert.Equal(new DateTime(2020, 2, 29), data.TextValueDateTime);
        }
    }
}
