/*
 * Converts numbers to words using strings looked up in a resource table and settings read from the
 * current session. DecimalToCurrencyWords splits a decimal into a whole part and a fractional
 * part, passes each through LongToWords, and joins the results with resource strings. LongToWords
 * builds fixed word tables, splits its input into groups by division and remainder, and writes the
 * groups from the highest non-zero one down. Each group's words come from its hundreds, tens and
 * units parts.
 */
using System;
using System.Text;

internal class NumberToWordsConverter
{
    public static string DecimalToCurrencyWords(decimal inputNumber)
    {
        decimal fraction = DecimalRounder.adms(inputNumber, InstanceHolder2632.aqmk(SessionState.Current));
        // The truncated input is converted to a long, so the whole-part words come from the
        // integer portion alone.
        long wholePart = DecimalConverter2.aham(DecimalTruncator.aluq(inputNumber));
        double precisionFactor = ConstantProvider.yvi(9);
        // The precision factor keeps its default unless the session value reaches the threshold.
        // Above it, the factor is recomputed from that session value.
        if (InstanceHolder2632.aqmk(SessionState.Current) >= ConstantProvider.DecodeInt(7))
        {
            precisionFactor = InstanceHolder1272.aqby(ConstantProvider.yvi(41), InstanceHolder2632.aqmk(SessionState.Current));
        }
        // The fraction is recomputed from the input minus a value derived from the input itself,
        // then scaled by the precision factor. The cast to int drops any fractional part of the
        // double factor.
        fraction = StaticHolder221.abmy(InstanceHolder2642.aqmm(StaticHolder456.acfa(StaticHolder178.abjq(inputNumber, StaticHolder221.abmy(InstanceHolder2642.aqmm(inputNumber))), StaticHolder221.abmy((int)precisionFactor))));
        string fractionText = "";
        // The fraction phrase is added only when this comparison with zero holds, so otherwise the
        // output is just the whole-part words and the closing string.
        if (StaticHolder163.abim(fraction, decimal.Zero))
        {
            fractionText = MessageFormatter2.zla(ResourceTable.GetString(257281), InstanceHolder2652.aqmo(SessionState.Current), ResourceTable.GetString(257291), LongToWords(CentsConverter.agoe(fraction)));
        }
        // The order is fixed: whole-part words, then the optional fraction phrase, then the
        // trailing resource string.
        return LongToWords(wholePart) + fractionText + ResourceTable.GetString(257289);
    }

    public static string LongToWords(long inputNumber)
    {
		// Zero returns at once because the group loop below would emit nothing for it.
		if (inputNumber == 0L)
		{
			return ResourceTable.GetString(257299);
		}
		long[] groups = new long[ConstantProvider.DecodeInt(8)];
		long highestGroup = ConstantProvider.DecodeInt(0);
		StringBuilder builder = new StringBuilder();
		// A negative input gets its prefix word first and is then made positive, so the rest of
		// the method sees only non-negative values.
		if (inputNumber < ConstantProvider.DecodeInt(0))
		{
			builder.Append(ResourceTable.GetString(257302));
			inputNumber = -inputNumber;
		}
		string scaleText = ResourceTable.GetString(257311);
		// The session string is compared with a resource string using a comparison mode taken from
		// a constant. If they do not match, the second scale word is replaced.
		if (!StaticHolder230.abnq(StaticHolder070.abbi(SessionState.Current), ResourceTable.GetString(257377), (StringComparison)ConstantProvider.DecodeInt(1)))
		{
			scaleText = ResourceTable.GetString(257387);
		}
		string[] ones = new string[ConstantProvider.DecodeInt(14)];
		ones[ConstantProvider.DecodeInt(0)] = "";
		ones[ConstantProvider.DecodeInt(1)] = ResourceTable.GetString(257394);
		ones[ConstantProvider.DecodeInt(4)] = ResourceTable.GetString(257397);
		ones[ConstantProvider.DecodeInt(7)] = ResourceTable.GetString(257400);
		ones[ConstantProvider.DecodeInt(8)] = ResourceTable.GetString(257345);
		ones[ConstantProvider.DecodeInt(9)] = ResourceTable.GetString(257355);
		ones[ConstantProvider.DecodeInt(10)] = ResourceTable.GetString(257357);
		ones[ConstantProvider.DecodeInt(11)] = ResourceTable.GetString(257360);
		ones[ConstantProvider.DecodeInt(12)] = ResourceTable.GetString(257369);
		ones[ConstantProvider.DecodeInt(13)] = ResourceTable.GetString(257442);
		string[] teens = new string[ConstantProvider.DecodeInt(14)];
		teens[ConstantProvider.DecodeInt(0)] = ResourceTable.GetString(257525);
		teens[ConstantProvider.DecodeInt(1)] = ResourceTable.GetString(257528);
		teens[ConstantProvider.DecodeInt(4)] = ResourceTable.GetString(257472);
		teens[ConstantProvider.DecodeInt(7)] = ResourceTable.GetString(257480);
		teens[ConstantProvider.DecodeInt(8)] = ResourceTable.GetString(257494);
		teens[ConstantProvider.DecodeInt(9)] = ResourceTable.GetString(257500);
		teens[ConstantProvider.DecodeInt(10)] = ResourceTable.GetString(257067);
		teens[ConstantProvider.DecodeInt(11)] = ResourceTable.GetString(257074);
		teens[ConstantProvider.DecodeInt(12)] = ResourceTable.GetString(257087);
		teens[ConstantProvider.DecodeInt(13)] = ResourceTable.GetString(257029);
		string[] tens = new string[ConstantProvider.DecodeInt(12)];
		tens[ConstantProvider.DecodeInt(0)] = ResourceTable.GetString(257467);
		tens[ConstantProvider.DecodeInt(1)] = ResourceTable.GetString(257411);
		tens[ConstantProvider.DecodeInt(4)] = ResourceTable.GetString(257419);
		tens[ConstantProvider.DecodeInt(7)] = ResourceTable.GetString(257420);
		tens[ConstantProvider.DecodeInt(8)] = ResourceTable.GetString(257429);
		tens[ConstantProvider.DecodeInt(9)] = ResourceTable.GetString(257438);
		tens[ConstantProvider.DecodeInt(10)] = ResourceTable.GetString(257509);
		tens[ConstantProvider.DecodeInt(11)] = ResourceTable.GetString(257517);
		string[] scales = new string[ConstantProvider.DecodeInt(7)];
		scales[ConstantProvider.DecodeInt(0)] = ResourceTable.GetString(257444);
		scales[ConstantProvider.DecodeInt(1)] = scaleText;
		scales[ConstantProvider.DecodeInt(4)] = ResourceTable.GetString(257458);
		// The number is split into groups by division and remainder. Each higher group is then
		// reduced by the part already held in the group above it.
		groups[ConstantProvider.DecodeInt(0)] = inputNumber % ConstantProvider.DecodeInt(62);
		groups[ConstantProvider.DecodeInt(1)] = inputNumber / ConstantProvider.DecodeInt(62);
		groups[ConstantProvider.DecodeInt(4)] = inputNumber / ConstantProvider.DecodeInt(192);
		groups[ConstantProvider.DecodeInt(1)] -= ConstantProvider.DecodeInt(89) * groups[ConstantProvider.DecodeInt(4)];
		groups[ConstantProvider.DecodeInt(7)] = inputNumber / ConstantProvider.DecodeInt(193);
		groups[ConstantProvider.DecodeInt(4)] -= ConstantProvider.DecodeInt(89) * groups[ConstantProvider.DecodeInt(7)];
		int i = ConstantProvider.DecodeInt(7);
		// The scan runs from the top group downward and stops at the first non-zero one. Index
		// zero is never tested, so highestGroup keeps its initial value when every upper group is
		// zero.
		for (; i > ConstantProvider.DecodeInt(0); i -= ConstantProvider.DecodeInt(1))
		{
			if (groups[i] != 0L)
			{
				highestGroup = i;
				break;
			}
		}
		for (long group = highestGroup; group >= ConstantProvider.DecodeInt(0); group -= ConstantProvider.DecodeInt(1))
		{
			// Zero groups are skipped entirely, so they produce neither digit words nor a scale
			// word.
			if (groups[group] == 0L)
			{
				continue;
			}
			long units = groups[group] % ConstantProvider.DecodeInt(14);
			long tensDigit = groups[group] / ConstantProvider.DecodeInt(14);
			long hundreds = groups[group] / ConstantProvider.DecodeInt(89);
			// The hundreds contribution is subtracted so tensDigit holds only the single tens
			// position.
			tensDigit -= ConstantProvider.DecodeInt(14) * hundreds;
			if (hundreds > ConstantProvider.DecodeInt(0))
			{
				builder.Append(ones[hundreds] + ResourceTable.GetString(257387));
			}
			if (units > ConstantProvider.DecodeInt(0) || tensDigit > ConstantProvider.DecodeInt(0))
			{
				if (hundreds > ConstantProvider.DecodeInt(0) || group == 0L)
				{
					builder.Append("");
				}
				// A zero tens digit uses the ones table, the teens value uses the teens table
				// indexed by units, and any other tens digit joins an offset tens entry with the
				// ones word.
				if (tensDigit == 0L)
				{
					builder.Append(ones[units]);
				}
				else if (tensDigit == ConstantProvider.DecodeInt(1))
				{
					builder.Append(teens[units]);
				}
				else
				{
					builder.Append(tens[tensDigit - ConstantProvider.DecodeInt(4)] + ones[units]);
				}
			}
			// Only non-zero group indexes get a scale word. The scales table is indexed by the
			// group minus an offset.
			if (group != 0L)
			{
				builder.Append(scales[group - ConstantProvider.DecodeInt(1)]);
			}
		}
		// The built text is converted and passed through the trim helper with an empty char array
		// before being returned.
		return StringTrimmer.agfe(AddressText.zcw(builder), new char[ConstantProvider.DecodeInt(0)]);
    }
}
