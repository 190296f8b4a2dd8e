/*
 * Base class for the function nodes and owner of their argument collection. By default a node
 * returns DBNull, reports a vector type when any argument is a vector, and takes the smallest
 * known size of its arguments. Derived classes override these members and call CheckArgumentCount
 * and CheckArgumentType to reject bad argument lists.
 */
using System;
namespace Nevron.Chart.Functions
{
	internal class FunctionBase : INFunction, INExpressionTreeNode
	{
		// Constructors
		internal FunctionBase()
		{
			m_objArguments = new NExpressionTreeNodeCollection();
		}

		///////////////////////////////////////////////////////////////////////////////////////////
		// Internal functions
		//
		internal static double MaxDeviation(double previousClose, double high, double low)
		{
			// Returns the largest of high - low, |high - previousClose| and |low - previousClose|;
			// previous close 10, high 12 and low 11 give max(1, 2, 1) = 2.
			double range = high - low;
			double highDeviation = System.Math.Abs(high - previousClose);
			double lowDeviation = System.Math.Abs(low - previousClose);
			if (highDeviation > range)
			{
				range = highDeviation;
			}
			if (lowDeviation > range)
			{
				range = lowDeviation;
			}
			return range;
		}
		internal static double Gamma(double z)
		{
			// For a whole-number z the loop multiplies 2 through z - 1, so Gamma(5) = 2 * 3 * 4 =
			// 24; other values go through exp(LogGamma(z)).
			int n = (int)z;
			if (n == z)
			{
				if (n - 1 == 0)
				{
					return 1.0;
				}
				double result = 1.0;
				for (int i = 2; i < n; i++)
				{
					result *= i;
				}
				return result;
			}
			return System.Math.Exp(LogGamma(z));
		}
		internal static double LogGamma(double z)
		{
			// The series is evaluated only for positive z; zero or negative input returns NaN.
			if (z > 0.0)
			{
				double[] coefficients = new double[6];
				coefficients[0] = 76.18009172947146;
				coefficients[1] = -86.50532032941678;
				coefficients[2] = 24.01409824083091;
				coefficients[3] = -1.231739572450155;
				coefficients[4] = 0.001208650973866179;
				coefficients[5] = -5.395239384953E-06;
				double x = z;
				double y = z;
				double tmp = y + 5.5;
				tmp -= (y + 0.5) * System.Math.Log(tmp);
				double series = 1.000000000190015;
				for (int j = 0; j < 6; j++)
				{
					series += coefficients[j] / (x = x + 1.0);
				}
				return -tmp + System.Math.Log(2.5066282746310007 * series / y);
			}
			return double.NaN;
		}

		// Public functions
		public virtual void Reset()
		{
		}
		public virtual object GetAt(int index)
		{
			return DBNull.Value;
		}
		public virtual void ValidateArguments()
		{
		}
		public virtual int GetResultSize()
		{
			// Arguments that report -1 are ignored, so sizes 5, -1 and 3 give 3; with no
			// arguments, or when every one reports -1, the node reports -1.
			int nValue = int.MaxValue;
			foreach(INExpressionTreeNode node in this.Arguments)
			{
				int nSize = node.GetResultSize();
				if((nSize != -1) && (nSize < nValue))
				{
					nValue = nSize;
				}
			}
			if(nValue == int.MaxValue)
			{
				return -1;
			}
			return nValue;
		}
		public virtual ResultType ResultType
		{
			get
			{
				foreach(INExpressionTreeNode node in this.Arguments)
				{
					if(node.ResultType == ResultType.Vector)
					{
						return ResultType.Vector;
					}
				}
				return ResultType.Number;
			}
		}

		// Protected functions
		internal void CheckArgumentCount(int nCount)
		{
			// Count errors pass true and type errors pass false to NFunctionException.Throw.
			if(Arguments.Count != nCount)
			{
				NFunctionException.Throw(GetType(), true);
			}
		}
		internal void CheckArgumentType(int nArgumentIndex, ResultType expectedType)
		{
			if(Arguments[nArgumentIndex].ResultType != expectedType)
			{
				NFunctionException.Throw(GetType(), false);
			}
		}

		// Public properties
		public NExpressionTreeNodeCollection	Arguments
		{
			get
			{
				return m_objArguments;
			}
			set
			{
				m_objArguments = value;
			}
		}
		private NExpressionTreeNodeCollection	m_objArguments;
	}
}
