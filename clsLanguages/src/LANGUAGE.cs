/*
 * Numbers seven language choices as short values from 1 to 7.
 */
namespace clsLanguages
{
	public enum LANGUAGE : short
	{
		LANG_ITA = 1,
		LANG_ENG = 2,
		LANG_GER = 3,
		LANG_FRA = 4,
		LANG_POR = 5,
		SPAIN = 6,
		GREEK = 7
	}
}
