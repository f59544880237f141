/*
 * Tests PACMAN without a card reader. Each test builds an instance that skipped its constructor
 * and fills private per-reader lists by reflection. The tests check ATR classification, and that
 * certificate checks return false when the card application cannot be selected. They also check
 * hex parsing, and that the embedded default schema holds every name PACMAN declares as a string
 * constant. The strings passed to GetField and GetMethod must match PACMAN's private members.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Linq;
using Xunit;

namespace MelvaNo.Tests
{
    public class CardTests
    {
        const BindingFlags Hidden = BindingFlags.NonPublic | BindingFlags.Instance;

        [Theory]
        [InlineData("3B6A00008065A20142013D72D643", 1u)]
        [InlineData("3B7F9600008031806555850300EF124140829000", 3u)]
        [InlineData("3B7F9600008031806568850300EF124140829000", 4u)]
        [InlineData("0", 0u)]
        public void AtrPicksTheCardType(string atr, uint expected)
        {
            // No reader here, so the classification runs on an instance that skipped the
            // constructor, with one reader slot.
            PACMAN pacman = (PACMAN)FormatterServices.GetUninitializedObject(typeof(PACMAN));
            // The value 99 is none of the expected results, so a call that left the slot untouched
            // fails the assert.
            typeof(PACMAN).GetField("MavCardType", Hidden).SetValue(pacman, new List<uint> { 99 });

            // Reader index 0 matches the one-element list. Any exception reaches the test wrapped
            // in TargetInvocationException.
            typeof(PACMAN).GetMethod("MatchMavATR", Hidden).Invoke(pacman, new object[] { 0, atr });

            Assert.Equal(expected, ((List<uint>)typeof(PACMAN).GetField("MavCardType", Hidden).GetValue(pacman))[0]);
        }

        [Fact]
        public void CertificateChecksAreFalseWhenTheCardApplicationCannotBeSelected()
        {
            // One reader slot holding a card handle pcsclite does not know, so the select fails
            // and no certificate is read.
            PACMAN pacman = (PACMAN)FormatterServices.GetUninitializedObject(typeof(PACMAN));
            // Every list gets exactly one entry, so index 0 exists in each per-reader list the
            // checks read.
            typeof(PACMAN).GetField("Readers", Hidden).SetValue(pacman, new List<string> { "reader" });
            typeof(PACMAN).GetField("CardHandles", Hidden).SetValue(pacman, new List<IntPtr> { new IntPtr(1) });
            typeof(PACMAN).GetField("ListOfCachedCertificates", Hidden).SetValue(pacman, new List<X509Certificate2[]> { null });
            typeof(PACMAN).GetField("MavCardType", Hidden).SetValue(pacman, new List<uint> { 1 });
            typeof(PACMAN).GetField("ActiveProtocol", Hidden).SetValue(pacman, new List<uint> { 0 });

            // Both the card certificate check and the digital signature certificate check must
            // report false in this state.
            Assert.False(pacman.ValidateCardCertificateWithCRL(0, false));
            Assert.False(pacman.ValidateDigitalSignatureCertificateWithCRL(0, false));
        }

        [Fact]
        public void HexTextConvertsToBytesOrNull()
        {
            // Two hex digits make each byte: "9000" gives 0x90 then 0x00.
            Assert.Equal(new byte[] { 0x90, 0x00 }, PACMAN.ConvertToByteArray("9000"));
            // One bad pair yields null for the whole input, not a partial array.
            Assert.Null(PACMAN.ConvertToByteArray("90ZZ"));
            Assert.Null(PACMAN.ConvertToByteArray(""));
        }

        [Fact]
        public void DefaultSchemaHoldsEveryFieldPacmanLooksUp()
        {
            XDocument schema;
            // A renamed resource gives a null stream, and XDocument.Load then throws, so the test
            // fails here.
            using (var stream = typeof(PACMAN).Assembly.GetManifestResourceStream("MelvaNo.Resources.MIVAVELCardSchema111005711.xsd"))
                schema = XDocument.Load(stream);

            // Read the way PACMAN reads it: files by numeric name, fields by their attributes.
            var fields = schema.Element("schema").Elements().SelectMany(file => file.Elements().Select(field => new
            {
                File = int.Parse(file.Attribute("name").Value),
                Name = field.Attribute("name").Value,
                Index = int.Parse(field.Attribute("index").Value),
                ByteSize = int.Parse(field.Attribute("byteSize").Value),
                Length = int.Parse(field.Attribute("length").Value),
                Type = field.Attribute("type").Value
            })).ToDictionary(field => field.Name);

            // These three constants are names PACMAN uses that are not schema fields, so they are
            // left out of the check.
            string[] notInSchema = { PACMAN.ARABIC_NAME_FULL_, PACMAN.LATIN_NAME_FULL_, PACMAN.PASSPORT_ };
            // IsLiteral keeps const fields only, so static readonly strings are not checked.
            // Duplicate field names in the schema would already have made ToDictionary throw.
            var names = typeof(PACMAN).GetFields(BindingFlags.Public | BindingFlags.Static)
                .Where(field => field.IsLiteral && field.FieldType == typeof(string))
                .Select(field => (string)field.GetRawConstantValue())
                .Except(notInSchema);
            foreach (string name in names)
                Assert.True(fields.ContainsKey(name), name + " is missing from the schema");

            // Application version must sit in file 1 at index 0, with byteSize 9.
            Assert.Equal(new[] { 1, 0, 9 }, new[] { fields[PACMAN.APPLICATION_VERSION_].File, fields[PACMAN.APPLICATION_VERSION_].Index, fields[PACMAN.APPLICATION_VERSION_].ByteSize });
            // The photo and its length must both be in file 4.
            Assert.Equal(4, fields[PACMAN.PHOTO_].File);
            Assert.Equal(4, fields[PACMAN.PHOTO_LENGTH_].File);
        }
    }
}
