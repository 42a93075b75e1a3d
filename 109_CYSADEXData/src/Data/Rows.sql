-- Rows the start of the program reads: market areas, countries, translations of the main window,
-- the series list and the product tree. Each product group brings its own rows.

INSERT INTO [MarketArea] ([Id], [Name]) VALUES
    (1, 'INT'),
    (2, 'DE'),
    (3, 'UK');

INSERT INTO [WebMarketArea] ([Id], [Name], [Region]) VALUES
    (1, 'International', 'World'),
    (2, 'Germany', 'Europe'),
    (3, 'United Kingdom', 'Europe');

INSERT INTO [Laendercodes] ([ISO_3166_2letter_code], [CYSADEX_Language], [Country], [Currency_Name], [ISO_3166_3letter_code], [ISO_4217_currency_symbol], [Marketarea4Country], [WebMarketAreaId], [WindowsLanguage2Letter]) VALUES
    ('DE', 1, 'Germany', 'Euro', 'DEU', 'EUR', 'DE', 2, 'de'),
    ('GB', 0, 'United Kingdom', 'Pound Sterling', 'GBR', 'GBP', 'UK', 3, 'en'),
    ('FR', 2, 'France', 'Euro', 'FRA', 'EUR', 'INT', 1, 'fr');

INSERT INTO [Translations] ([UI_ID], [Language], [Text]) VALUES
    ('Project', 'en', 'Project'),
    ('Project', 'de', 'Projekt'),
    ('Selection', 'en', 'Selection'),
    ('Selection', 'de', 'Auswahl'),
    ('Search', 'en', 'Search'),
    ('Search', 'de', 'Suchen'),
    ('Save', 'en', 'Save'),
    ('Save', 'de', 'Speichern'),
    ('Print', 'en', 'Print'),
    ('Print', 'de', 'Drucken'),
    ('Print preview', 'en', 'Print preview'),
    ('Print preview', 'de', 'Druckvorschau'),
    ('Properties', 'en', 'Properties'),
    ('Properties', 'de', 'Eigenschaften'),
    ('Price List', 'en', 'Price List'),
    ('Price List', 'de', 'Preisliste'),
    ('Project Structure', 'en', 'Project Structure'),
    ('Project Structure', 'de', 'Projektstruktur');

INSERT INTO [Serie] ([SerieID], [Serie], [SerieAlias], [PlugInName], [ProductType], [Comment], [OnlyWeb], [PimWebId], [ProductDefinitionId]) VALUES
    (1, 'TVR', 'TVR', 'CYSADEX.Productgroup.LabControl', 'VAV', 'Variable volume flow controller', 0, NULL, NULL),
    (2, 'FKA-EU', 'FKA-EU', 'CYSADEX.Productgroup.FireDampersEU', 'FireDamper', 'Fire damper', 0, NULL, NULL),
    (3, 'CS', 'CS', 'CYSADEX.Productgroup.Silencers', 'Silencer', 'Circular silencer', 0, NULL, NULL);

INSERT INTO [MarketAreaMapping] ([SerieID], [MarketAreaID]) VALUES
    (1, 1),
    (2, 1),
    (3, 1);

INSERT INTO [NodeDescription] ([Name], [Parent], [Titel], [ToolTip], [Serie], [SerieAlias], [ProductGroup], [PlugInName], [SortOrder], [OnlyTest], [ExpandAllOnSelect], [CountryOfOrigin], [MDSKey], [Thumb], [WizardsList], [Bitmap]) VALUES
    ('FentarioProducts', NULL, 'Products', 'Products', NULL, NULL, NULL, NULL, 0, 0, 'True', NULL, NULL, NULL, NULL, NULL),
    ('VolumeFlowControl', 'FentarioProducts', 'Volume flow control', 'Volume flow control', NULL, NULL, 'LabControl', NULL, 10, 0, 'False', NULL, NULL, NULL, NULL, NULL),
    ('TVR', 'VolumeFlowControl', 'TVR', 'Variable volume flow controller', 'TVR', 'TVR', 'LabControl', 'CYSADEX.Productgroup.LabControl', 11, 0, 'False', 'DE', NULL, NULL, NULL, NULL),
    ('FireProtection', 'FentarioProducts', 'Fire protection', 'Fire protection', NULL, NULL, 'FireDampersEU', NULL, 20, 0, 'False', NULL, NULL, NULL, NULL, NULL),
    ('FKA-EU', 'FireProtection', 'FKA-EU', 'Fire damper', 'FKA-EU', 'FKA-EU', 'FireDampersEU', 'CYSADEX.Productgroup.FireDampersEU', 21, 0, 'False', 'DE', NULL, NULL, NULL, NULL),
    ('Silencers', 'FentarioProducts', 'Silencers', 'Silencers', NULL, NULL, 'Silencers', NULL, 30, 0, 'False', NULL, NULL, NULL, NULL, NULL),
    ('CS', 'Silencers', 'CS', 'Circular silencer', 'CS', 'CS', 'Silencers', 'CYSADEX.Productgroup.Silencers', 31, 0, 'False', 'DE', NULL, NULL, NULL, NULL);

INSERT INTO [NodeDescriptionsByMarketArea] ([Name], [MarketArea], [Parent], [Titel], [ToolTip], [Serie], [SerieAlias], [ProductGroup], [PlugInName], [SortOrder], [OnlyTest], [ExpandAllOnSelect], [CountryOfOrigin], [MDSKey], [Thumb], [WizardsList], [Bitmap])
    SELECT [Name], 'INT', [Parent], [Titel], [ToolTip], [Serie], [SerieAlias], [ProductGroup], [PlugInName], [SortOrder], [OnlyTest], [ExpandAllOnSelect], [CountryOfOrigin], [MDSKey], [Thumb], [WizardsList], [Bitmap] FROM [NodeDescription];
