/*
 * Holds one row of numeric settings and running totals as a flat set of public properties, with
 * LOGICALREF marked as the key through DataAnnotations. The class has no methods, constructors or
 * validation of its own, so whatever reads or writes the row sets the properties directly. Apart
 * from the key, every property is a Nullable of short, int or double, so a missing value stays
 * null instead of becoming zero. The names fall into regular families, such as DEBIT/CREDIT pairs,
 * REP-prefixed twins and fifteen numbered RISKTYPES fields, and the class ties none of them
 * together.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace ObroBex.DAL.Models.LogoModel
{
  /// <summary>
  /// The class declares no relationships or navigation properties. Links such as CLCARDREF are
  /// plain nullable integers, so nothing here loads or checks the row they point to.
  /// </summary>
  public  class LOGO_CLRNUMS
    {
        /// <summary>
        /// LOGICALREF is the only non-nullable property and the only one marked [Key], so a new
        /// instance holds 0 here until it is assigned.
        /// </summary>
        [Key]
        public int LOGICALREF { get; set; }
        public Nullable<int> CLCARDREF { get; set; }
        /// <summary>
        /// Short fields accept -32768 to 32767, and their null is distinct from 0. This class
        /// defines no meaning for any particular value.
        /// </summary>
        public Nullable<short> RISKTYPE { get; set; }
        public Nullable<short> RISKOVER { get; set; }
        /// <summary>
        /// Double properties are nullable binary floating point. Lifted arithmetic yields null when
        /// either side is null, so a null RISKTOTAL plus 250.0 gives null. Also, 0.1 + 0.2 gives
        /// 0.30000000000000004 rather than 0.3.
        /// </summary>
        public Nullable<double> PS { get; set; }
        public Nullable<double> KC { get; set; }
        public Nullable<double> RISKTOTAL { get; set; }
        public Nullable<double> DESPRISKTOTAL { get; set; }
        public Nullable<double> RISKLIMIT { get; set; }
        public Nullable<double> RISKBALANCED { get; set; }
        public Nullable<double> CEKRISKFACTOR { get; set; }
        public Nullable<double> SENETRISKFACTOR { get; set; }
        /// <summary>
        /// Sixteen properties, from here through SENETCURR1_CREDIT, form eight DEBIT/CREDIT pairs.
        /// No net value is stored or computed, so a caller derives it: CEK0_DEBIT 500 minus
        /// CEK0_CREDIT 200 gives 300.
        /// </summary>
        public Nullable<double> CEK0_DEBIT { get; set; }
        public Nullable<double> CEK0_CREDIT { get; set; }
        public Nullable<double> CEK1_DEBIT { get; set; }
        public Nullable<double> CEK1_CREDIT { get; set; }
        public Nullable<double> SENET0_DEBIT { get; set; }
        public Nullable<double> SENET0_CREDIT { get; set; }
        public Nullable<double> SENET1_DEBIT { get; set; }
        public Nullable<double> SENET1_CREDIT { get; set; }
        public Nullable<double> CEKCURR0_DEBIT { get; set; }
        public Nullable<double> CEKCURR0_CREDIT { get; set; }
        public Nullable<double> CEKCURR1_DEBIT { get; set; }
        public Nullable<double> CEKCURR1_CREDIT { get; set; }
        public Nullable<double> SENETCURR0_DEBIT { get; set; }
        public Nullable<double> SENETCURR0_CREDIT { get; set; }
        public Nullable<double> SENETCURR1_DEBIT { get; set; }
        public Nullable<double> SENETCURR1_CREDIT { get; set; }
        public Nullable<short> ORDRISKOVER { get; set; }
        public Nullable<short> DESPRISKOVER { get; set; }
        public Nullable<short> USEREPRISK { get; set; }
        /// <summary>
        /// REP-prefixed properties sit beside same-named ones without the prefix, such as RISKTOTAL
        /// with REPRISKTOTAL and PS with REPPS. They are independent, so setting one never changes
        /// the other.
        /// </summary>
        public Nullable<double> REPRISKTOTAL { get; set; }
        public Nullable<double> REPDESPRISKTOTAL { get; set; }
        public Nullable<double> REPRISKLIMIT { get; set; }
        public Nullable<double> REPRISKBALANCED { get; set; }
        public Nullable<double> REPPS { get; set; }
        public Nullable<double> REPKC { get; set; }
        public Nullable<double> ORDRISKTOTAL { get; set; }
        public Nullable<double> ORDRISKTOTALSUGG { get; set; }
        public Nullable<double> REPORDRISKTOTAL { get; set; }
        public Nullable<double> REPORDRISKTOTALSUGG { get; set; }
        /// <summary>
        /// RISKTYPES1 to RISKTYPES15 are fifteen separate properties rather than an array. Any loop
        /// over them needs reflection or an explicit list of all fifteen names.
        /// </summary>
        public Nullable<short> RISKTYPES1 { get; set; }
        public Nullable<short> RISKTYPES2 { get; set; }
        public Nullable<short> RISKTYPES3 { get; set; }
        public Nullable<short> RISKTYPES4 { get; set; }
        public Nullable<short> RISKTYPES5 { get; set; }
        public Nullable<short> RISKTYPES6 { get; set; }
        public Nullable<short> RISKTYPES7 { get; set; }
        public Nullable<short> RISKTYPES8 { get; set; }
        public Nullable<short> RISKTYPES9 { get; set; }
        public Nullable<short> RISKTYPES10 { get; set; }
        public Nullable<short> RISKTYPES11 { get; set; }
        public Nullable<short> RISKTYPES12 { get; set; }
        public Nullable<short> RISKTYPES13 { get; set; }
        public Nullable<short> RISKTYPES14 { get; set; }
        public Nullable<short> RISKTYPES15 { get; set; }
        public Nullable<double> CSTCEKRISKFACTOR { get; set; }
        public Nullable<double> CSTSENETRISKFACTOR { get; set; }
        public Nullable<short> RISKGRPCONTROL { get; set; }
        public Nullable<short> ACCRISKOVER { get; set; }
        public Nullable<short> CSTCSRISKOVER { get; set; }
        public Nullable<short> MYCSRISKOVER { get; set; }
        public Nullable<short> RISKCTRLTYPE { get; set; }
        public Nullable<double> ACCRISKTOTAL { get; set; }
        public Nullable<double> REPACCRISKTOTAL { get; set; }
        public Nullable<double> CSTCSRISKTOTAL { get; set; }
        public Nullable<double> REPCSTCSRISKTOTAL { get; set; }
        public Nullable<double> MYCSRISKTOTAL { get; set; }
        public Nullable<double> REPMYCSRISKTOTAL { get; set; }
        public Nullable<double> ACCRISKLIMIT { get; set; }
        public Nullable<double> REPACCRISKLIMIT { get; set; }
        public Nullable<double> CSTCSRISKLIMIT { get; set; }
        public Nullable<double> REPCSTCSRISKLIMIT { get; set; }
        public Nullable<double> MYCSRISKLIMIT { get; set; }
        public Nullable<double> REPMYCSRISKLIMIT { get; set; }
        public Nullable<double> DESPRISKLIMIT { get; set; }
        public Nullable<double> REPDESPRISKLIMIT { get; set; }
        public Nullable<double> ORDRISKLIMIT { get; set; }
        public Nullable<double> REPORDRISKLIMIT { get; set; }
        public Nullable<double> ORDRISKLIMITSUGG { get; set; }
        public Nullable<double> REPORDRISKLIMITSUGG { get; set; }
        /// <summary>
        /// The RSKBLNCED values are stored, not computed. Nothing here keeps them consistent with
        /// the related totals and limits when those change.
        /// </summary>
        public Nullable<double> ACCRSKBLNCED { get; set; }
        public Nullable<double> REPACCRSKBLNCED { get; set; }
        public Nullable<double> CSTCSRSKBLNCED { get; set; }
        public Nullable<double> REPCSTCSRSKBLNCED { get; set; }
        public Nullable<double> MYCSRSKBLNCED { get; set; }
        public Nullable<double> REPMYCSRSKBLNCED { get; set; }
        public Nullable<double> DESPRSKBLNCED { get; set; }
        public Nullable<double> REPDESPRSKBLNCED { get; set; }
        public Nullable<double> ORDRSKBLNCED { get; set; }
        public Nullable<double> REPORDRSKBLNCED { get; set; }
        /// <summary>
        /// The suffix is spelled both SUG and SUGG in this class, for example ORDRSKBLNCEDSUG
        /// beside ORDRISKTOTALSUGG. Any lookup by name must match each spelling exactly.
        /// </summary>
        public Nullable<double> ORDRSKBLNCEDSUG { get; set; }
        public Nullable<double> REPORDRSKBLNCEDSUG { get; set; }
        public Nullable<short> ORDRISKOVERSUGG { get; set; }
        public Nullable<short> CSDOWNSRISK { get; set; }
        public Nullable<short> CSTCSCIRORISKOVER { get; set; }
        public Nullable<double> CSTCIROCEKRISKFAC { get; set; }
        public Nullable<double> CSTCIROSENETRISKFAC { get; set; }
        public Nullable<short> CSCIRODOWNSRISK { get; set; }
        public Nullable<double> CSTCSCIRORISKLIMIT { get; set; }
        /// <summary>
        /// Some REP twins are shortened differently from their partners: REPCSTCSCIRORISKLIM pairs
        /// with CSTCSCIRORISKLIMIT, and REPCSTCSCIRORSKBLN with CSTCSCIRORSKBLNCED.
        /// </summary>
        public Nullable<double> REPCSTCSCIRORISKLIM { get; set; }
        public Nullable<double> CSTCSCIRORSKBLNCED { get; set; }
        public Nullable<double> REPCSTCSCIRORSKBLN { get; set; }
        public Nullable<double> CSTCSOWNRISKTOTAL { get; set; }
        public Nullable<double> REPCSTCSOWNRISKTOT { get; set; }
        public Nullable<double> CSTCSCIRORISKTOTAL { get; set; }
        public Nullable<double> REPCSTCSCIRORISKTOT { get; set; }
        public Nullable<short> DESPRISKOVERSUG { get; set; }
        public Nullable<double> DESPRISKLIMITSUG { get; set; }
        public Nullable<double> REPDESPRISKLIMITSUG { get; set; }
        public Nullable<double> DESPRISKTOTALSUG { get; set; }
        public Nullable<double> REPDESPRISKTOTALSUG { get; set; }
        public Nullable<double> DESPRSKBLNCEDSUG { get; set; }
        public Nullable<double> REPDESPRSKBLNCEDSUG { get; set; }
    }
}
