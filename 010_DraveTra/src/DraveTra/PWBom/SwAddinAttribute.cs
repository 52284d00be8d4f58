/*
 * Attribute that attaches a title, a description and a load-at-startup flag to a class.
 */
using System;

namespace DraveTra.PWBom
{
	[AttributeUsage(AttributeTargets.Class)]
	public class SwAddinAttribute : Attribute
	{
		public string Description = "";

		public string Title = "";

		public bool LoadAtStartup;
	}
}
