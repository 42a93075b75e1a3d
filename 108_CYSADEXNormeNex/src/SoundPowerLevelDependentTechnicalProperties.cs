/*
 * Supplies a fixed list of technical property IDs as calculator item keys, each aimed at the
 * property's value through TechnicalPropertyTarget.Value. The IDs sit in one static array that is
 * built once, when the class is first used, and is afterwards only read. GetCalculatorItemKeys
 * maps that array to keys on demand, so the array's order is the order callers see. The list
 * includes every volume-flow, static-differential-pressure, A-weighted noise and octave-band ID
 * that VentilationDataConstants names, so a caller using these keys covers those properties as
 * well as the rest of the list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Common.Enums;

namespace CYSADEX.NormeNex
{
    /// <summary>
    /// Static and internal, with no state beyond the ID array, so every caller in the assembly gets
    /// the same key list.
    /// </summary>
    internal static class SoundPowerLevelDependentTechnicalProperties
    {
        /// <summary>
        /// Each entry is parsed from its string by the Guid constructor during static
        /// initialization, so a malformed string here would surface as a
        /// TypeInitializationException on first access to the class rather than at a call site. The
        /// field is readonly only as a reference: the array's slots can still be reassigned, and
        /// because GetCalculatorItemKeys reads the array lazily, such a change would show up in
        /// later enumerations. Writing the same ID twice would produce two keys with the same ID.
        /// </summary>
        static readonly Guid[] SoundPowerLevelCalculatingDependentTechnicalPropertyIds =
        {
            new Guid("599fc27b-7d86-4da1-9303-24979dcd365b"), new Guid("0c18df62-69f2-425d-b26c-67cb52bf6c77"),
            new Guid("9d71d015-5be9-4f2d-8517-29217714da17"), new Guid("ba195867-7ccc-4932-0002-000000000001"),
            new Guid("c870b644-96a2-41b9-af98-3886fc65d4fb"), new Guid("511b9a74-3b43-4ba5-a930-ee4238ec4008"),
            new Guid("7e994eb1-6cc8-4f91-b623-9f73be7abf01"), new Guid("ba195867-7ccc-4932-0002-000000000023"),
            new Guid("88a8561e-03ec-4ddb-a777-dc6243f08ae0"), new Guid("e318e24e-e3e2-4b16-81e9-07c644926e71"),
            new Guid("a2f57672-c883-4633-a55c-f9c1af076c57"), new Guid("ab02afb2-3af0-4fc3-b908-a742b278c3cd"),
            new Guid("79cd403b-3f03-4fcb-9c84-9045b45689bf"), new Guid("11e41404-4bf4-4896-aa63-fc94020c0542"),
            new Guid("64b4a6f2-cf36-42b8-ae4a-06855e103370"), new Guid("9f62fc3c-861c-4495-bbbd-3e0970bf0d3c"),
            new Guid("6845fd2d-93cf-4519-8742-64b8d2202758"), new Guid("f99391b7-3862-410d-abb7-9269f569a5b8"),
            new Guid("8b8f504b-c4e7-48b1-92b2-7820db048e0e"), new Guid("21a7cc02-616c-4dbe-bdb3-e84623727597"),
            new Guid("a8be2fa7-61c7-43ab-95ea-a969f9324368"), new Guid("930039f1-51b6-4367-b17b-94ec5e14a1a7"),
            new Guid("3d98c51a-695b-445e-be39-9bc63fd3af3d"), new Guid("7440970c-48ea-4efa-9c8e-f4f9b370fa6c"),
            new Guid("fb2ccb4f-0f00-4cbf-ad63-f898d460f89d"), new Guid("6deb2a4e-717f-4f52-8651-1b376f9cf6e8"),
            new Guid("7efee314-271c-4e32-9e42-1ab118c5a2ef"), new Guid("1ebf30bf-0342-4fe6-892b-c8357cb1aa61"),
            new Guid("26bd5f1b-6be2-4230-be0c-36a8faf311a7"), new Guid("4424be30-effe-488d-a4f8-fb75dc1892b6"),
            new Guid("3cbdff47-ea3d-452f-a6fd-12d0907f7d75"), new Guid("8572c412-d941-4d10-b703-ebbf07f425b8"),
            new Guid("dce8cb75-64a8-47d9-97b9-7b0fe1f8de4b"), new Guid("96b8100a-20ef-4feb-9280-741299cb26f9"),
            new Guid("aee2787a-a1f2-4589-9fed-1cec76d51598"), new Guid("abfed19a-f4fb-4630-a24b-1956901ec15c"),
            new Guid("f01b944e-8167-4ec3-9702-76eeb100e430"), new Guid("8e0a22ca-ea58-4973-9128-71b82f079755"),
            new Guid("7a6a48be-c806-42fb-b6d8-e5229d50a66c"), new Guid("089fc5d0-2723-460e-bfe5-a0e6da61617b"),
            new Guid("ad56407c-f734-4bb1-832c-e29d121ebd60"), new Guid("3978a7cb-4c3b-45e3-8fe7-dbb5f08efcd5"),
            new Guid("fc18daa9-1698-4c20-b4fc-23314f92eb4d"), new Guid("05bd5be4-36f6-4865-bc47-fdf1bdf7893f"),
            new Guid("0a7b9d31-a5a7-449f-bf0e-ff5f3ce0c61e"), new Guid("c7e5ef2d-97b2-4207-9f8d-5853f66cc8a7"),
            new Guid("aa33ea18-2602-4529-80b0-114887cfcab8"), new Guid("d026c277-89c8-48b6-bb61-560162afbdd8"),
            new Guid("fa390b2f-705a-41d0-99eb-f1f98268e073"), new Guid("e01746b0-9342-444f-a9fe-50c81768b90d"),
            new Guid("ac411e74-230b-4571-95a7-f1f55e253f19"), new Guid("efc69561-793f-477d-8460-2af4629414da"),
            new Guid("1fc947a1-fd87-48eb-a02f-f1a8d56ae34d"), new Guid("857b1ef9-7ec1-4f8e-9097-3242a65eb983"),
            new Guid("a5bd60ed-6aae-4a3a-88ac-cc7ba9d7a0ff"), new Guid("f1b2e9f4-a77a-4aad-94f5-bb770864e1f4"),
            new Guid("bdc2c151-c7ab-46dd-bba4-813d9c6177d7"), new Guid("ded9133b-5185-480b-a1fe-487ff33f8cc4"),
            new Guid("2c7db083-ae5f-40de-a197-cf8991b1fd8f"), new Guid("d78a1954-d5d0-40ec-80ae-8440e23897a2"),
            new Guid("bafddfb2-95fd-49d5-868b-ce00955677b8"), new Guid("1be8cec5-a760-497f-8c94-801568da8d66"),
            new Guid("a16f79fd-ea2b-48b3-a05d-1d85588f221a"), new Guid("f0f6aa67-e8c0-4e57-92ea-821802dd8a81"),
            new Guid("18d90eac-4dac-4eda-982d-5d098aa57e45"), new Guid("c645a9b8-75b4-435a-bdc7-00a26154bd80"),
            new Guid("645c891a-adfd-41f1-87cc-ad0621ea7c03"), new Guid("191c662f-6b9d-4ab6-9c0f-72cfc62aa39c"),
            new Guid("86880577-7b67-4968-b2cb-d8f07b0d0921"), new Guid("92e86037-26fc-4a08-bb64-76afb5bb4bc7"),
            new Guid("a1cc6e30-e5f3-438c-8219-093633eeb3da"), new Guid("af99c3b7-3824-426a-bce7-3f09a07e3261"),
            new Guid("b5551c13-ef2b-480a-9195-41080b1e839c"), new Guid("a5283567-d614-4815-9a74-75fb2ff10b2c"),
            new Guid("975bc6ba-48c6-4ce7-834a-d249c1d0157e"), new Guid("22bdeb6e-bc79-4c79-b63a-548d654ce89b"),
            new Guid("b65bd988-4877-4712-916b-3a3c0345c14f"), new Guid("5cae8ba2-7b53-4723-82da-fe046e9c9945"),
            new Guid("522a2d3d-72db-4575-b2b4-18811d049c03"), new Guid("a6c5df1b-b234-4310-b272-95faeec5cbff"),
            new Guid("9e531e77-d492-410a-ace3-6f3ca98fb0e1"), new Guid("977bfebb-8b78-452b-b581-837cc8e9fc4c"),
            new Guid("439b526f-e001-4058-9329-6d582316d71b"), new Guid("c96fffc6-13bc-4b05-a202-9745f5d7f0f2"),
            new Guid("80e808d2-579c-4e88-9172-7a92f7a0d097"), new Guid("f2730d05-478f-4359-936a-49df16fa2597"),
            new Guid("41b8c83a-05b0-4697-81b0-b0215c545615"), new Guid("f4040f45-e1ed-47ad-b479-63f5a6709f93"),
            new Guid("5025cb61-7297-41ad-a4fd-ab890bed68b0"), new Guid("b7f71d74-0f49-41cd-bc52-97d2256156e0"),
            new Guid("a7efadb7-5c81-407c-a3d8-65efd39e59dc"), new Guid("a47ebcac-6982-44ef-97bb-336df2815aab"),
            new Guid("24ea0826-14a0-48ca-9224-51b118506de2"), new Guid("048de699-253e-49d6-944d-7ce57370ed0e"),
            new Guid("7002d53e-9d77-4b36-9f96-20f8ddc3747b"), new Guid("e328c8a1-8c40-48ca-9e2a-44bf585fee89"),
            new Guid("1ccf32a6-7718-4edd-a973-f3274a4a8670"), new Guid("671df299-f6af-4e84-9121-654b6694805e"),
            new Guid("3abaf9b8-078e-4084-8ec8-0908f4ae67e0"), new Guid("a3444acb-95c1-41c4-bc52-b8cf20195e3d"),
            new Guid("3f660b12-8de4-40e0-95d9-ed92bfec8ace"), new Guid("82e431bb-f36e-4f91-8c96-ecf58979ee30"),
            new Guid("ba26cece-703f-48ae-87b4-5c061220cec8"), new Guid("093145f8-f40f-4fad-ae83-2d30fa515011"),
            new Guid("c7da50fb-32dc-4acc-a6d0-c904264dddcc"), new Guid("76adb90a-3e50-4efe-9057-8368e67bab38"),
            new Guid("339c7498-567e-47e9-b0ea-3a6e78c91954"), new Guid("c1428d18-3edd-49a8-b7b3-68d340033429"),
            new Guid("2c727752-f064-4d0c-91ae-7c0aac9d5ff1"), new Guid("61e8d8a3-0bfa-43cf-a226-f8ff7846f714"),
            new Guid("f24cbb8d-0ec9-4dfa-b367-84a42322bea9"), new Guid("327f1183-bd39-4e38-8f60-716361cba62d"),
            new Guid("62d734d7-5aeb-44e7-a54b-52d797c43f48"), new Guid("cd5fe64c-a32a-4e6b-8948-c4fc60a025f2"),
            new Guid("146feaf0-142b-413f-bcd1-ef90951a4470"), new Guid("35c10d07-8e4e-48f8-9880-38ee28dd1033"),
            new Guid("5ee90424-b854-43bd-9fe6-ab969c27ba67"), new Guid("198538e5-ffb3-43ec-822b-a4ef2e90c76b"),
            new Guid("11b2c72a-51bf-4be6-8d2a-d47bc8473b9c"), new Guid("aef62adf-9711-46ab-9e22-02675095b50e"),
            new Guid("41f7ac69-d9eb-42e2-91da-e610da346891"), new Guid("15597b2b-0efe-447e-b4e0-eaa9a8152413"),
            new Guid("e9966433-9883-4bcf-a99f-8ac99f0ba66e"), new Guid("779c80a9-ea24-4d82-9969-dd147374b995"),
            new Guid("bfdb95a0-d60d-4af7-b957-05ef8081fb7a"), new Guid("3b322b41-cfcc-4d9d-9c2a-3a2bc772b785"),
            new Guid("85d03a7c-eda9-4074-b125-755c34126f29"), new Guid("fd61f058-7e10-45f4-be5c-9f4a6e67e2a6"),
            new Guid("6074f72c-c332-4cdb-84d6-f910c7e23d06"), new Guid("4e1d1b97-c99f-47cb-8ff5-924c134d858e"),
            new Guid("8faf15b8-93b2-45d9-b3f9-342b8ba372bf"), new Guid("95e18891-d803-4f0d-bd45-96a4b6895901"),
            new Guid("08baa7e8-067a-449e-acff-21f7297fd08e"), new Guid("4afe7a73-bf82-45d6-a68b-15a01c1b2d50"),
            new Guid("a355a03c-efd2-4efe-b82a-916dca4fe987"), new Guid("45cf027b-9328-4f97-8261-94bb34e8e311"),
            new Guid("4c783db4-af28-4083-96f4-91634b5df85f"), new Guid("e65003f0-44a6-441d-b087-e70477f4275e"),
            new Guid("bb3a06ef-56b9-4389-a521-6db2ee3b063c"), new Guid("479bdf9d-eed0-4ae9-8cb9-f902e82fe53f"),
            new Guid("2ef74f7a-61c7-4033-9d93-63dd8377eafa"), new Guid("fff1c2f0-664f-43fb-a27b-07c8055a0214"),
            new Guid("6a4c0dd8-03fb-423b-b3ce-66986363edc1"), new Guid("0209e3fb-5869-4b4c-a24a-ec65754d1286"),
            new Guid("e96f2623-8203-4982-a1b2-7876d804a88c"), new Guid("82375644-a271-455e-8707-7835de86c669"),
            new Guid("ae8ce725-c4d9-439c-9a31-24195014b055"), new Guid("c73905d6-68aa-4068-b082-14809bb89922"),
            new Guid("536e174b-8161-4697-98ed-9f15dff39d0f"), new Guid("7001e2b0-f60a-418b-97ae-e98125bd5e20"),
            new Guid("11f22ed4-a218-4d4d-8ef8-a8248ba9b932"), new Guid("ba195867-7ccc-4932-2002-200000015938"),
            new Guid("ba195867-7ccc-4932-2002-200000000250"), new Guid("ba195867-7ccc-4932-2002-200000001000"),
            new Guid("ba195867-7ccc-4932-2002-200000004000"), new Guid("ba195867-7ccc-4932-2002-200000008000"),
            new Guid("ba195867-7ccc-4932-2002-200000000063"), new Guid("ba195867-7ccc-4932-2002-200000002000"),
            new Guid("ba195867-7ccc-4932-2002-200000000125"), new Guid("ba195867-7ccc-4932-2002-200000000500")
        };

        /// <summary>
        /// Yields one key per listed ID, in list order, each with
        /// TechnicalPropertyTarget.Value. The sequence is never empty.
        /// </summary>
        internal static IEnumerable<CalculatorItemKey> GetCalculatorItemKeys()
        {
            // Select is deferred, so no key is built until the sequence is enumerated, and each
            // enumeration walks the array again and constructs fresh CalculatorItemKey objects. A
            // caller that enumerates more than once and needs the same instances should
            // materialize the result, for example with ToList. Returning the Select result rather
            // than the array also means callers cannot write into the array through the returned
            // sequence.
            return SoundPowerLevelCalculatingDependentTechnicalPropertyIds
                .Select(guid => new CalculatorItemKey(guid, TechnicalPropertyTarget.Value));
        }
    }
}
