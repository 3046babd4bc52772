/*
 * Conversion helpers for reading database values and for comparing values before writes. Null,
 * DBNull and any conversion exception give a fixed fallback (0, false, an empty or null string, or
 * DateTime.MinValue) instead of throwing.
 */
using System;

namespace FEx
{
	public class Converter
	{
		public static int ToInt32(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return 0;
				}

				return Convert.ToInt32(o);
			}
			catch { }

			return 0;
		}

		public static Int64 ToInt64(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return 0;
				}

				return Convert.ToInt64(o);
			}
			catch { }

			return 0;
		}

		public static bool ToBool(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return false;
				}

				return Convert.ToBoolean(o);
			}
			catch { }

			return false;
		}

		public static double ToDouble(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value || o.ToString() == "")
				{
					return 0;
				}

				return Convert.ToDouble(o);
			}
			catch { }

			return 0;
		}

		public static float ToFloat(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value || o.ToString() == "")
				{
					return 0;
				}

				return (float)Convert.ToDouble(o);
			}
			catch { }

			return 0;
		}

		public static double ToRoundDouble(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return 0;
				}

				return Converter.ToDouble(string.Format("{0:#.##}", o));
			}
			catch { }

			return 0;
		}

		/// <summary>
		/// Returns an empty string for zero as well as for null; any other value comes back in the
		/// current culture's currency format.
		/// </summary>
		public static string ToNullCurrency(object o)
		{			
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return "";
				}

				double d = ToDouble(o);
				if (d == 0)
				{
					return "";
				}

				return string.Format("{0:c}", d);
			}
			catch { }

			return "";
		}

		/// <summary>
		/// Without bTrim, only a string comes back, unchanged; any other type, such as a boxed
		/// number, yields null. With bTrim, a string is trimmed and anything else still yields
		/// null.
		/// </summary>
		public static string ToString(object o, bool bTrim = false)
		{
			try
			{
				if (bTrim)
				{
					if (o is string)
						return string.Format("{0}", o).Trim();

					return null;
				}
				
				return o as string;
			}
			catch { }

			return null;
		}

		public static string ToValidString(object o)
		{
			try
			{
				if (!(o is string))
					return "";

				return string.Format("{0}", o).Trim();
			}
			catch { }

			return "";
		}

		public static DateTime ToDateTime(object o)
		{
			try
			{
				if (o == null || o == DBNull.Value)
				{
					return DateTime.MinValue;
				}

				return Convert.ToDateTime(o);
			}
			catch { }

			return DateTime.MinValue;
		}

		/// <summary>
		/// Char.IsNumber accepts any Unicode numeric character. A sign or decimal point makes the
		/// result false, and null or empty is false.
		/// </summary>
		public static bool IsNumber(string txt)
		{
			if (string.IsNullOrEmpty(txt))
			{
				return false;
			}

			for (int I = 0; I < txt.Length; I++)
			{				
				if (!Char.IsNumber(txt[I]))
				{
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Dispatches on the type of o1 only. Strings treat null and empty as equal, int and long
		/// compare after ToInt32, and the DateTime branch treats DateTime.MinValue and null as
		/// equal.
		/// </summary>
		public static bool Equal(object o1, object o2)
		{
			if (o1 == null && o2 == null)
			{
				return true;
			}

			Type type = o1.GetType();

			if (type == typeof(string))
			{				
				return (o1.Equals(o2) || (string.IsNullOrEmpty(o1 as string) && string.IsNullOrEmpty(o2 as string)));
			}
			else if (type == typeof(DateTime))
			{
				if (!o1.Equals(o2))
				{
					if (o1 != null || ToDateTime(o2) != DateTime.MinValue)
					{
						if (o2 != null || ToDateTime(o1) != DateTime.MinValue)
						{
							return false;
						}
					}
				}

				return true;
			}
			else if (type == typeof(int))
			{
				return (o1.Equals(o2) || ToInt32(o1) == ToInt32(o2));
			}
			else if (type == typeof(long))
			{
				return (o1.Equals(o2) || ToInt32(o1) == ToInt32(o2));
			}
			else if (type == typeof(double))
			{
				return (o1.Equals(o2) || ToDouble(o1) == ToDouble(o2));
			}
			else
			{
				return o1.Equals(o2);
			}
		}
	}
}
