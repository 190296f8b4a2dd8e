/*
 * An exception used for expression and argument errors, with static helpers that build the message
 * text and throw. Throw names the failing function type, with any NFunction_ prefix removed.
 */
using System;

namespace Nevron.Chart.Functions
{
	/// <summary>
	/// An exception thrown when the string passed to the NFunctionCalculator is invalid, 
	/// or invalid data is sent to to the calculator.
	/// </summary>
	public class NFunctionException : Exception
	{
		internal NFunctionException(string msg)
			:
			base(msg)
		{
		}

		internal static void Throw(Type type, bool bArgumentCount)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			if (bArgumentCount)
			{
				sb.Append("Invalid argument count for function: ");
			}
			else
			{
				sb.Append("Invalid argument for function: ");
			}

			// Example: a type named NFunction_Average with bArgumentCount true gives "Invalid
			// argument count for function: Average".
			if (type.Name.StartsWith(FunctionPrefix))
			{
				string str = type.Name.Remove(0, FunctionPrefix.Length);
				sb.Append(str);
			}
			else
			{
				sb.Append(type.Name);
			}

			throw new NFunctionException(sb.ToString());
		}
		internal static void ThrowInvalidArgumentName(string sName)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder("Invalid argument name: ");
			sb.Append(sName);

			throw new NFunctionException(sb.ToString());
		}
		/// <summary>
		/// Each helper always throws, so no code after a call to it runs.
		/// </summary>
		internal static void ThrowDuplicateArgumentName(string sName)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder("Duplicate argument name: ");
			sb.Append(sName);

			throw new NFunctionException(sb.ToString());
		}

		private static string FunctionPrefix = "NFunction_";
	}
}
