/*
 * Declares an attribute, usable only on classes, holding a description, a title and a flag for
 * loading at startup.
 */
using System;

namespace DraveTra.QuaviRen;

[AttributeUsage(AttributeTargets.Class)]
public class SwAddinAttribute : Attribute
{
	public string Description;

	public string Title;

	public bool LoadAtStartup;

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
	public SwAddinAttribute()
	{
		// Strings start empty rather than null.
		Description = "";
		Title = "";
		LoadAtStartup = false;
	}
}
