/*
 * Parses a comma-separated header into name and weight pairs and answers lookups on them. The
 * constructor builds the list once, and Find, AcceptWildcard and FindPreferred only read it. A
 * lookup that finds nothing returns a QValue with a null name rather than null, so callers test
 * IsEmpty.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace JaldaRa.RssHelpers
{
	/// <summary>
	/// One entry of an HTTP header such as Accept-Encoding: a name and its q weight
	/// </summary>
	internal sealed class QValue
	{
		private string _name;
		private double _weight;

		public QValue(string name) : this(name, 1) { }

		public QValue(string name, double weight)
		{
			_name = name;
			_weight = weight;
		}

		public string Name
		{
			get { return _name; }
		}

		public double Weight
		{
			get { return _weight; }
		}

		public bool IsEmpty
		{
			get { return String.IsNullOrEmpty(_name); }
		}
	}

	/// <summary>
	/// QValueList parses a header value such as "gzip;q=0.8, deflate, *;q=0";
	/// a weight of 0 means not acceptable
	/// </summary>
	internal sealed class QValueList
	{
		private List<QValue> _values = new List<QValue>();

		public QValueList(string header)
		{
			// A null or empty header leaves the list empty, so every later lookup misses.
			if (String.IsNullOrEmpty(header))
				return;
			foreach (string part in header.Split(','))
			{
				string[] pieces = part.Split(';');
				string name = pieces[0].Trim();
				if (name.Length == 0)
					continue;
				double weight = 1;
				for (int i = 1; i < pieces.Length; i++)
				{
					string parameter = pieces[i].Trim();
					// Only a q parameter changes the weight: "gzip;q=0.8" gives 0.8, a bare
					// "deflate" keeps 1, and an unreadable value such as "q=abc" gives 0.
					if (parameter.StartsWith("q=", StringComparison.OrdinalIgnoreCase)
						&& !Double.TryParse(parameter.Substring(2), NumberStyles.Float, CultureInfo.InvariantCulture, out weight))
						weight = 0;
				}
				_values.Add(new QValue(name, weight));
			}
		}

		public bool AcceptWildcard
		{
			get
			{
				QValue wildcard = Find("*");
				return !wildcard.IsEmpty && wildcard.Weight > 0;
			}
		}

		public QValue Find(string name)
		{
			foreach (QValue value in _values)
				if (String.Equals(value.Name, name, StringComparison.OrdinalIgnoreCase))
					return value;
			return new QValue(null);
		}

		public QValue FindPreferred(string[] names)
		{
			// Only a strictly higher weight replaces the choice, so on a tie the earlier entry of
			// names wins, and a name weighted 0 is never returned.
			QValue preferred = new QValue(null, 0);
			foreach (string name in names)
			{
				QValue value = Find(name);
				if (!value.IsEmpty && value.Weight > preferred.Weight)
					preferred = new QValue(name, value.Weight);
			}
			return preferred;
		}
	}
}
