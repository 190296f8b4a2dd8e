/*
 * Turns expression text such as SMA(x;14) or ADD({Close Price};2) into a tree of constant,
 * data-series and function nodes, using a state machine driven one character at a time.
 * SetExpression loads the text and the argument collection; ParseExpression then feeds each
 * character to the handler for the current State, and finishes with a '\0' sentinel. Characters
 * gather in buffer until a token ends, when a node is built and the buffer is emptied. OnOperand
 * parses each function argument by calling ParseExpression recursively, so nested calls advance
 * the same shared position. Unknown names do not stop parsing; the first one is kept in
 * ErrorMessage.
 */
using System;
using System.Text;
using System.Collections;
using System.Globalization;

namespace Nevron.Chart.Functions
{
    //////////////////////////////////////////////////////////////////
	// ExpressionParser
	//
    internal class ExpressionParser
    {
        /// <summary>
        /// Each state except End and Error has a handler in ProcessChar; reaching Error ends the
        /// current ParseExpression call.
        /// </summary>
        private enum State
        {
            ConstDigit1,
            ConstDigit2,
            ConstMinus,
            ConstPoint,
            /// <summary>
            /// A name built from letters, digits and underscores: '(' right after it makes a
            /// function, and anything else ends it as a series name.
            /// </summary>
            IdentifierSymbol,
            /// <summary>
            /// Inside braces every character up to '}' is part of the series name, spaces included.
            /// </summary>
            SpecialArg,
            SpecialArgClosed,
            CloseBracket,
            /// <summary>
            /// Start of a function argument, which a recursive ParseExpression call reads.
            /// </summary>
            Operand,
            Space,
            Idle,
            End,
            Error
        }

        /// <summary>
        /// SetExpression must be called before parsing, because CreateArgumentNode looks names up
        /// in argumentSource.
        /// </summary>
        internal ExpressionParser()
        {
            buffer = new StringBuilder();

            expressionText = "";
            ErrorMessage = "";
            position = 0;
            argumentSource = null;
        }

        /// <summary>
        /// Clears the buffer, the cursor and the error, so one parser can be reused for several
        /// expressions.
        /// </summary>
        internal void SetExpression(string expression, NArgumentCollection arguments)
        {
            buffer.Remove(0, buffer.Length);
            expressionText = expression;
            argumentSource = arguments;
            ErrorMessage = "";
            position = 0;
        }

        /// <summary>
        /// Returns NoError when the text forms one node and the sentinel reaches End, and BadEnd
        /// when the text runs out in the middle of a token. It returns GoodBreak or BadBreak when a
        /// character cannot continue the current token; position then stays on that character, so
        /// OnOperand can check it for ')' or ';'.
        /// </summary>
        internal ParseResult ParseExpression(ref INExpressionTreeNode node)
        {
            ExpressionParser.State s = State.Idle;

            State state = State.Error;

            while (position < expressionText.Length)
            {
                state = ProcessChar(expressionText[position], ref node, s);
                if (state == ExpressionParser.State.Error)
                {
                    // Whether a break is acceptable depends on the state before the breaking
                    // character: a finished token gives GoodBreak, while an empty or half-read one
                    // gives BadBreak.
                    if (IsBadBreakState(s))
                        return ParseResult.BadBreak;
                    else
                        return ParseResult.GoodBreak;
                }

                s = state;
                ++position;
            }

            // The sentinel lets the handler of the last token build its node and report End; e.g.
            // "12" stays in ConstDigit1 until the sentinel creates the constant.
            state = ProcessChar('\0', ref node, s);
            if (state != ExpressionParser.State.End)
                return ParseResult.BadEnd;

            return ParseResult.NoError;
        }

        /// <summary>
        /// End and Error have no handler, so a character arriving in either of them yields Error.
        /// </summary>
        private State ProcessChar(char c, ref INExpressionTreeNode node, State currentState)
        {
            State st = currentState;

            switch (st)
            {
                case State.ConstDigit1: return OnConstDigit1(c, ref node);
                case State.ConstDigit2: return OnConstDigit2(c, ref node);
                case State.ConstMinus: return OnConstMinus(c, ref node);
                case State.ConstPoint: return OnConstPoint(c, ref node);
                case State.IdentifierSymbol: return OnIdentifierSymbol(c, ref node);
                case State.CloseBracket: return OnCloseBracket(c, ref node);
                case State.Operand: return OnOperand(c, ref node);
                case State.SpecialArg: return OnSpecialArg(c, ref node);
                case State.SpecialArgClosed: return OnSpecialArgClosed(c, ref node);
                case State.Space: return OnSpace(c, ref node);
                case State.Idle: return OnIdle(c, ref node);
            }

            return State.Error;
        }

        /// <summary>
        /// On a point, the end, whitespace or any other character, the digits read so far become a
        /// ConstantNode first; for another character the handler then returns Error, and the break
        /// carries the finished constant out.
        /// </summary>
        private State OnConstDigit1(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsDigit(c))
            {
                AppendChar(c);
                return State.ConstDigit1;
            }

            if (c == ccDecimalSeparator)
            {
                AppendChar(c);
                return State.ConstPoint;
            }

            if (c == '\0')
            {
                CreateConstantNode(ref node);
                return State.End;
            }

            if (Char.IsWhiteSpace(c))
            {
                CreateConstantNode(ref node);
                return State.Space;
            }

            CreateConstantNode(ref node);
            return State.Error;
        }

        /// <summary>
        /// Works like OnConstDigit1, but a second point is not accepted, so "1.2.3" breaks after
        /// 1.2.
        /// </summary>
        private State OnConstDigit2(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsDigit(c))
            {
                AppendChar(c);
                return State.ConstDigit2;
            }

            if (c == '\0')
            {
                CreateConstantNode(ref node);
                return State.End;
            }

            if (Char.IsWhiteSpace(c))
            {
                CreateConstantNode(ref node);
                return State.Space;
            }

            CreateConstantNode(ref node);
            return State.Error;
        }

        /// <summary>
        /// No node is built here, so a lone "-" ends as BadEnd, and "-x" ends as BadBreak.
        /// </summary>
        private State OnConstMinus(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsDigit(c))
            {
                AppendChar(c);
                return State.ConstDigit1;
            }

            if (c == ccDecimalSeparator)
            {
                AppendChar(c);
                return State.ConstPoint;
            }

            return State.Error;
        }

        /// <summary>
        /// A digit must follow the point, so "3." ends as BadEnd.
        /// </summary>
        private State OnConstPoint(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsDigit(c))
            {
                AppendChar(c);
                return State.ConstDigit2;
            }

            return State.Error;
        }

        /// <summary>
        /// Whitespace between a name and '(' ends the name as a series, so "SMA (x)" is not read as
        /// a function call.
        /// </summary>
        private State OnIdentifierSymbol(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsLetter(c) || Char.IsDigit(c) || c == ccUnderscore)
            {
                AppendChar(c);
                return State.IdentifierSymbol;
            }

            if (c == ccOpenBracket)
            {
                CreateFunctionNode(ref node);
                return State.Operand;
            }

            if (c == '\0')
            {
                CreateArgumentNode(ref node);
                return State.End;
            }

            if (Char.IsWhiteSpace(c))
            {
                CreateArgumentNode(ref node);
                return State.Space;
            }

            CreateArgumentNode(ref node);
            return State.Error;
        }

        /// <summary>
        /// Inside a function, a ';' or ')' that belongs to an enclosing call gives Error here, and
        /// ParseExpression reports it as GoodBreak.
        /// </summary>
        private State OnCloseBracket(char c, ref INExpressionTreeNode node)
        {
            if (c == '\0')
                return State.End;

            if (Char.IsWhiteSpace(c))
                return State.Space;

            return State.Error;
        }

        /// <summary>
        /// position still points at c, so the nested ParseExpression reads c itself. It must stop
        /// with GoodBreak: a ')' closes the function, and a ';' starts the next argument once the
        /// outer loop steps past it. In ADD(1;2), the first call stops on ';' with constant 1 and
        /// the second on ')' with constant 2.
        /// </summary>
        private State OnOperand(char c, ref INExpressionTreeNode node)
        {
            INFunction function = node as INFunction;

            INExpressionTreeNode tmp = null;

            ParseResult result = ParseExpression(ref tmp);
            // A null tmp means an empty argument, as in ADD(;x); nothing is added, and the
            // BadBreak result then gives Error.
            if (tmp != null)
                function.Arguments.Add(tmp);

            // Running off the end means ')' never came, as in ADD(1;2.
            if (position >= expressionText.Length) return State.Error;

            if (result != ParseResult.GoodBreak)
                return State.Error;

            c = expressionText[position];
            if (c == ccCloseBracket)
                return State.CloseBracket;

            if (c == ccArgumentSeparator)
                return State.Operand;

            return State.Error;
        }

        private State OnSpace(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsWhiteSpace(c))
                return State.Space;

            if (c == '\0')
                return State.End;

            return State.Error;
        }

        /// <summary>
        /// The first character picks the token kind: a letter or underscore starts a name, '{'
        /// starts a braced name, and a digit, '-' or '.' starts a number; '{' itself is not
        /// buffered.
        /// </summary>
        private State OnIdle(char c, ref INExpressionTreeNode node)
        {
            if (Char.IsLetter(c) || c == ccUnderscore)
            {
                AppendChar(c);
                return State.IdentifierSymbol;
            }

            if (c == ccArgOpen)
                return State.SpecialArg;

            if (Char.IsDigit(c))
            {
                AppendChar(c);
                return State.ConstDigit1;
            }

            if (c == ccMinusSign)
            {
                AppendChar(c);
                return State.ConstMinus;
            }

            if (c == ccDecimalSeparator)
            {
                AppendChar(c);
                return State.ConstPoint;
            }

            if (Char.IsWhiteSpace(c))
                return State.Idle;

            return State.Error;
        }

        /// <summary>
        /// If the text ends before '}', this gives Error, which ParseExpression reports as BadEnd.
        /// </summary>
        private State OnSpecialArg(char c, ref INExpressionTreeNode node)
        {
            if (c == '\0')
                return State.Error;

            if (c == ccArgClose)
            {
                CreateArgumentNode(ref node);
                return State.SpecialArgClosed;
            }

            AppendChar(c);
            return State.SpecialArg;
        }

        private State OnSpecialArgClosed(char c, ref INExpressionTreeNode node)
        {
            if (c == '\0')
                return State.End;

            if (Char.IsWhiteSpace(c))
                return State.Space;

            return State.Error;
        }

        /// <summary>
        /// Parsing uses the invariant culture and allows only a leading sign and a decimal point,
        /// so '.' is the separator whatever the current culture; e.g. "-.5" gives -0.5.
        /// </summary>
        private void CreateConstantNode(ref INExpressionTreeNode node)
        {
            ConstantNode cn = new ConstantNode();

            cn.Value = Double.Parse(buffer.ToString(), NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, NumberFormatInfo.InvariantInfo);

            node = cn;
            buffer.Remove(0, buffer.Length);
        }

        /// <summary>
        /// An unknown name still yields a DataSeriesNode, with a null Series, and records an error
        /// instead of stopping the parse.
        /// </summary>
        private void CreateArgumentNode(ref INExpressionTreeNode node)
        {
            string str = buffer.ToString();

            DataSeriesNode sn = new DataSeriesNode();

            sn.Series = argumentSource.FindByName(str);

            if (sn.Series == null)
                SetError("Invalid argument name: ", str);

            node = sn;
            buffer.Remove(0, buffer.Length);
        }

        /// <summary>
        /// Creates the registered type by reflection, which needs a parameterless constructor. An
        /// unknown name gets a plain FunctionBase, so OnOperand still has a node to add arguments
        /// to.
        /// </summary>
        private void CreateFunctionNode(ref INExpressionTreeNode node)
        {
            string str = buffer.ToString();

            Type tp = (FunctionRegistry[str] as Type);

            if (tp != null)
                node = (INExpressionTreeNode)Activator.CreateInstance(tp);
            else
            {
                node = new FunctionBase();

                SetError("Invalid Function Name: ", str);
            }

            buffer.Remove(0, buffer.Length);
        }

        /// <summary>
        /// Keeps only the first message, so later failures never overwrite the earliest one.
        /// </summary>
        private void SetError(string message, string detail)
        {
            if (ErrorMessage.Length == 0)
                ErrorMessage = message + detail;
        }

        private void AppendChar(char c)
        {
            buffer.Append(c);
        }

        /// <summary>
        /// States in which the current token is empty or unfinished, so a break there is reported
        /// as BadBreak.
        /// </summary>
        private static bool IsBadBreakState(State st)
        {
            if (st == ExpressionParser.State.Idle)
                return true;
            if (st == ExpressionParser.State.Operand)
                return true;
            if (st == ExpressionParser.State.ConstMinus)
                return true;
            if (st == ExpressionParser.State.ConstPoint)
                return true;

            return false;
        }

        private StringBuilder buffer;

        private string expressionText;
        /// <summary>
        /// Stays empty until a name lookup fails; ParseResult does not reflect such failures.
        /// </summary>
        internal string ErrorMessage;
        /// <summary>
        /// Cursor shared with the recursive calls made through OnOperand; after a break it rests on
        /// the breaking character.
        /// </summary>
        private int position;

        private NArgumentCollection argumentSource;

        /// <summary>
        /// Maps the function names used in expressions to node types for CreateFunctionNode; keys
        /// must be unique, since SortedList.Add throws on a duplicate inside the static
        /// constructor.
        /// </summary>
        internal static SortedList FunctionRegistry;

        static ExpressionParser()
        {
            FunctionRegistry = new SortedList();

            FunctionRegistry.Add("DI_POS", typeof(PlusDirectionalIndicator));
            FunctionRegistry.Add("DI_NEG", typeof(MinusDirectionalIndicator));
            FunctionRegistry.Add("DMI", typeof(DirectionalMovementIndex));
            FunctionRegistry.Add("EMA", typeof(SimpleMovingAverage2));
            FunctionRegistry.Add("MMA", typeof(SmoothedMovingAverage));
            FunctionRegistry.Add("SMA", typeof(SimpleMovingAverage));
            FunctionRegistry.Add("WMA", typeof(WeightedMovingAverage));

            FunctionRegistry.Add("MEDIANPRICE", typeof(Average));
            FunctionRegistry.Add("TYPICALPRICE", typeof(TypicalPrice));
            FunctionRegistry.Add("WEIGHTEDCLOSE", typeof(WeightedPrice));

            FunctionRegistry.Add("BOLLINGER", typeof(BollingerUpperBand));
            FunctionRegistry.Add("ENV", typeof(PercentageEnvelope));

            FunctionRegistry.Add("CHV", typeof(PercentChange));
            FunctionRegistry.Add("CCI", typeof(CommodityChannelIndex));

            FunctionRegistry.Add("DPO", typeof(DeviationFromAverage));
            FunctionRegistry.Add("MI", typeof(TrueStrengthIndex));

            FunctionRegistry.Add("MOMENTUM", typeof(ChangeFromWindowStart));
            FunctionRegistry.Add("MOMENTUMDIV", typeof(MomentumPercent));

            FunctionRegistry.Add("PERFORMANCE", typeof(PercentChange2));
            FunctionRegistry.Add("ROC", typeof(RateOfChange));
            FunctionRegistry.Add("RSI", typeof(RelativeStrengthIndex));
            FunctionRegistry.Add("STOCHASTIC", typeof(StochasticOscillator));
            FunctionRegistry.Add("TRIX", typeof(Trix));

            FunctionRegistry.Add("TR", typeof(TrueRange));
            FunctionRegistry.Add("WILLIAMSR", typeof(WilliamsR));

            FunctionRegistry.Add("ACCDIST", typeof(AccumulationDistribution));
            FunctionRegistry.Add("CHOSC", typeof(ChaikinOscillator));
            FunctionRegistry.Add("EMV", typeof(EaseOfMovement));
            FunctionRegistry.Add("MFI", typeof(MoneyFlowIndex));

            FunctionRegistry.Add("NVI", typeof(NegativeVolumeIndex));
            FunctionRegistry.Add("OBV", typeof(OnBalanceVolume));
            FunctionRegistry.Add("PVI", typeof(PositiveVolumeIndex));
            FunctionRegistry.Add("PVT", typeof(PriceVolumeTrend));

            FunctionRegistry.Add("ABS", typeof(AbsoluteValue));
            FunctionRegistry.Add("ADD", typeof(AddFunction));
            FunctionRegistry.Add("AVERAGE", typeof(BlockAverage));
            FunctionRegistry.Add("BETA", typeof(HarmonicCombination));

            FunctionRegistry.Add("CORRELATION", typeof(Correlation));
            FunctionRegistry.Add("COUNT", typeof(SizeFunction));
            FunctionRegistry.Add("COVARIANCE", typeof(CovarianceFunction));
            FunctionRegistry.Add("CUMSUM", typeof(CumulativeSum));

            FunctionRegistry.Add("DIV", typeof(Ratio));
            FunctionRegistry.Add("EXPAVG", typeof(ExponentialSmoothing));
            FunctionRegistry.Add("GAMMA", typeof(Logarithm));
            FunctionRegistry.Add("HIGH", typeof(MaximumOf));

            FunctionRegistry.Add("LOW", typeof(MinimumOf));
            FunctionRegistry.Add("MAX", typeof(HighestValue));
            FunctionRegistry.Add("MEDIAN", typeof(Median));
            FunctionRegistry.Add("MIN", typeof(MinFunction));

            FunctionRegistry.Add("MUL", typeof(Product));
            FunctionRegistry.Add("POW", typeof(PowerFunction));
            FunctionRegistry.Add("STDDEV", typeof(StandardDeviation));
            FunctionRegistry.Add("SUB", typeof(Difference));

            FunctionRegistry.Add("SUM", typeof(BlockSum));
        }

        public const char ccDecimalSeparator = '.';
        public const char ccOpenBracket = '(';
        public const char ccCloseBracket = ')';
        public const char ccMinusSign = '-';
        public const char ccArgumentSeparator = ';';

        /// <summary>
        /// Braces let a series name contain spaces or symbols, e.g. {Close Price}.
        /// </summary>
        public const char ccArgOpen = '{';
        public const char ccArgClose = '}';
        public const char ccUnderscore = '_';
    }
}
