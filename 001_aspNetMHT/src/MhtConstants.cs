/// <summary>
/// Holds twelve internal static readonly strings, each produced by StringDecoder.Decode from an
/// encoded literal. The static field initialisers run once, when the class is first used, so every
/// later read gets the same string instance. The class has no instance members and no methods of
/// its own, so making an instance gives nothing beyond access to these shared values.
/// </summary>
internal class MhtConstants
{
	internal static readonly string ConstantText01 = StringDecoder.Decode("ᓠᓠᓠᒗᓊᓜᓙᒷᓎᓝᒶᒱᒽᒗᓌᓘᓖ");
	internal static readonly string ConstantText02 = StringDecoder.Decode("ᓑᓝᓝᓙᒣᒘᒘᓠᓠᓠᒗᓊᓜᓙᒷᓎᓝᒶᒱᒽᒗᓌᓘᓖᒘᓕᓒᓌᓎᓗᒗᓊᓜᓙᓡ");
	internal static readonly string ConstantText03 = StringDecoder.Decode("ᓊᓜᓙᓗᓎᓝᓖᓑᓝ");
	internal static readonly string ConstantText04 = StringDecoder.Decode("ᓎᓟᓊᓕᓞᓊᓝᓒᓘᓗ");
	internal static readonly string ConstantText05 = StringDecoder.Decode("ᓙᓛᓘᓍᓞᓌᓝ");
	internal static readonly string ConstantText06 = StringDecoder.Decode("ᓗᓊᓖᓎ");
	internal static readonly string ConstantText07 = StringDecoder.Decode("ᓟᓎᓛᓜᓒᓘᓗ");
	internal static readonly string ConstantText08 = StringDecoder.Decode("ᓕᓒᓌᓎᓗᓜᓎᓝᓢᓙᓎ");
	internal static readonly string ConstantText09 = StringDecoder.Decode("ᓎᓡᓙᓒᓛᓎᓜ");
	internal static readonly string ConstantText10 = StringDecoder.Decode("ᓊᓜᓙᓗᓎᓝᓖᓑᓝᒗᓡᓖᓕᒗᓕᓒᓌ");
	internal static readonly string ConstantText11 = StringDecoder.Decode("ᒽᓑᓎᒉᓕᓒᓌᓎᓗᓜᓎᒉᓏᓒᓕᓎᒉᓌᓊᓗᒉᓕᓘᓊᓍᓎᓍᒉᓖᓊᓗᓞᓊᓕᓕᓢᒉᓋᓢᒉᓌᓊᓕᓕᓒᓗᓐᒉᒶᒱᒽᒗᒵᓘᓊᓍᒵᓒᓌᓎᓗᓜᓎᒯᓒᓕᓎᒑᒗᒗᒒᒉᓘᓛᒉᒶᒱᒽᒗᒵᓘᓊᓍᒵᓒᓌᓎᓗᓜᓎᒼᓝᓛᓒᓗᓐᒑᒗᒗᒗᒒᒗ");
	internal static readonly string ConstantText12 = StringDecoder.Decode("ᒪᓗᒉᓘᓗᓕᓒᓗᓎᒉᓟᓎᓛᓜᓒᓘᓗᒉᓘᓏᒉᓝᓑᓎᒉᓑᓎᓕᓙᒉᓏᓒᓕᓎᒉᓌᓊᓗᒉᓋᓎᒉᓏᓘᓞᓗᓍᒉᓊᓝᒉᓑᓝᓝᓙᒣᒘᒘᓠᓠᓠᒗᓊᓜᓙᒷᓎᓝᒶᒱᒽᒗᓌᓘᓖᒘᓑᓎᓕᓙᒘ");
}
