/*
 * Checks the eBay SDK's XML parsing and serialization directly, and runs its synchronizer end to
 * end against the local eBayApi server process. The parsing tests wrap literal XML in XPath
 * navigators and check Sale and PaymentTerms in each form they are read or written. Each
 * end-to-end test creates an EBayRun, writes the XML files the server answers from, calls one
 * synchronizer method, and then checks store rows, settings, the run's status messages and the
 * files the server wrote back. EBayRun's constructor starts the server before building the store
 * and environment that point at it, and disposing the run stops the process and deletes the run's
 * folder.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using System.Xml;
using System.Xml.XPath;
using Advantage.Data.Provider;
using eBay.SDK;
using eBay.SDK.Integration;
using eBay.SDK.Model;
using eBay.SDK.Model.Attributes;
using eBay.SDK.Model.Feedback;
using eBay.SDK.Model.Item;
using eBay.SDK.Model.Sale;
using Xunit;

namespace Enterprise.Tests
{
    /// <summary>
    /// One run of the synchronizer: the eBay API stand-in (stubs/eBayApi) on a free local port with
    /// its own data folder, a store made from sing.sql, an environment pointing at the stand-in and
    /// the user seller1 (token T-seller1) with a session.
    /// </summary>
    sealed class EBayRun : IDisposable
    {
        /// <summary>
        /// The test output directory, which holds eBayApi.exe, the server's seeded eBayApi-data
        /// folder and Data/sing.sql.
        /// </summary>
        static readonly string Base = AppDomain.CurrentDomain.BaseDirectory;
        /// <summary>
        /// A new GUID per run gives each test its own folder, so runs never share data files or a
        /// store; Dispose deletes the whole folder.
        /// </summary>
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "ebaysdk-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// The folder passed to the server as its data folder; Write and Read resolve their file
        /// names against it.
        /// </summary>
        public readonly string Data;
        public readonly DataStore Store;
        public readonly EnvironmentImpl Env;
        public readonly AppUser User = new AppUser();
        public readonly EBaySession Session;
        /// <summary>
        /// Every message the session's status publisher sends during the run, in the order they
        /// arrive; tests search it for failure messages.
        /// </summary>
        public readonly List<string> Status = new List<string>();
        /// <summary>
        /// The eBayApi server process; Dispose kills it if it is still running.
        /// </summary>
        readonly Process mServer;

        public EBayRun()
        {
            // The data folder has to exist and hold its files before the server is launched with
            // it as an argument.
            Data = Path.Combine(Folder, "data");
            Directory.CreateDirectory(Data);
            // The category tests count on this tree, for example nine categories with Fiction
            // (377) under 267.
            File.Copy(Path.Combine(Base, "eBayApi-data", "categories.xml"), Path.Combine(Data, "categories.xml"));
            // seller1's token matches the User.Token set below, and its store categories are what
            // UpdateUserDetailsFromEBay is expected to bring back; buyer7 is the buyer in every
            // transaction and feedback the tests write.
            Write("users.xml", "<Users>" +
                "<User><UserId>seller1</UserId><Token>T-seller1</Token><Email>seller1@example.com</Email><FeedbackScore>42</FeedbackScore>" +
                "<StoreOwner>true</StoreOwner><Store><Category>Books</Category><Category>Cars</Category></Store></User>" +
                "<User><UserId>buyer7</UserId><Token>T-buyer7</Token><Email>buyer7@example.com</Email><FeedbackScore>5</FeedbackScore></User></Users>");

            // Binding to port 0 lets the OS choose a free loopback port; the port is read and then
            // released so the server can bind it.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // The quotes keep the exe path and the data folder as single arguments even if they
            // contain spaces, matching the server's "<port> [data folder]" command line.
            ProcessStartInfo start = new ProcessStartInfo("mono", string.Format("\"{0}\" {1} \"{2}\"", Path.Combine(Base, "eBayApi.exe"), port, Data));
            start.UseShellExecute = false;
            // Standard output is redirected so that the server's first output line can act as a
            // ready signal.
            start.RedirectStandardOutput = true;
            ManualResetEvent ready = new ManualResetEvent(false);
            mServer = Process.Start(start);
            // Any output line sets the event, and the server prints its first line only after
            // HttpListener.Start, so requests sent after the wait can be accepted; the handler is
            // attached before BeginOutputReadLine so that no line is missed.
            mServer.OutputDataReceived += delegate { ready.Set(); };
            mServer.BeginOutputReadLine();
            // The test fails if no line arrives within 20 seconds.
            Assert.True(ready.WaitOne(20000), "the eBay API stand-in did not start");

            // sing.sql is copied into the run folder next to the sing.add data source that the
            // connection below names.
            File.Copy(Path.Combine(Base, "Data", "sing.sql"), Path.Combine(Folder, "sing.sql"));
            Store = new DataStore(new AdsConnection("Data Source=" + Path.Combine(Folder, "sing.add")));
            Env = new EnvironmentImpl(Store, 1);
            Env.Application = "app";
            Env.Developer = "dev";
            Env.Certificate = "cert";
            // Same URL form the server listens on (loopback, chosen port, trailing slash), so the
            // SDK's calls reach this run's server.
            Env.ApiServerUrl = string.Format("http://127.0.0.1:{0}/", port);
            Store.SaveEnvironment(Env);
            // The id and token must match seller1 in users.xml, because the server looks users up
            // in that file.
            User.EBayUserId = "seller1";
            User.Token = "T-seller1";
            // The user is saved before the session is requested; tests later read
            // run.User.AppUserId for per-user settings.
            Env.UserManager.SaveUser(User);
            // Cast to EBaySession for the StatusPublisher, SaveItem, LoadSale and the other
            // members the tests call on it.
            Session = (EBaySession)Store.GetEBaySession(User);
            StatusListener listener = new StatusListener();
            // Only the message text is kept; the action code is ignored.
            listener.StatusChanged += delegate(string message, int action) { Status.Add(message); };
            Session.StatusPublisher.AddListener(listener);
        }

        /// <summary>
        /// The synchronizer is read from the session on each access rather than held in a field.
        /// </summary>
        public IEBaySynchronizer Sync { get { return Session.EBaySynchronizer; } }

        /// <summary>
        /// Formats a time with the invariant culture and without a zone marker, the form used in
        /// every XML file the tests write; callers pass UTC times.
        /// </summary>
        public static string T(DateTime time)
        {
            return time.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Overwrites the named file in the data folder; it seeds items, transactions, orders and
        /// feedback, and with empty text it creates the datasource-down marker, where only the
        /// file's presence matters.
        /// </summary>
        public void Write(string file, string xml)
        {
            File.WriteAllText(Path.Combine(Data, file), xml);
        }

        /// <summary>
        /// Loads a data-folder file after a synchronizer call to see what the server recorded, such
        /// as items.xml after a listing.
        /// </summary>
        public XmlDocument Read(string file)
        {
            XmlDocument xml = new XmlDocument();
            xml.Load(Path.Combine(Data, file));
            return xml;
        }

        /// <summary>
        /// An item of seller1 as the stand-in keeps it, last changed a minute ago.
        /// </summary>
        public static string ServerItem(string id, ItemTypes type, int quantity, DateTime end, string extra)
        {
            // StartTime is set a week before end and Modified a minute before now; extra is
            // appended after Modified inside Item, so an element in extra can repeat one already
            // present. For example, ServerItem("110000000060", ItemTypes.Auction, 1, now minus two
            // minutes, "") describes an auction of one item that ended two minutes ago.
            return string.Format(CultureInfo.InvariantCulture,
                "<Item><ItemId>{0}</ItemId><Seller>seller1</Seller><Type>{1}</Type><Title>Item {0}</Title><Category>377</Category>" +
                "<SiteId>0</SiteId><Currency>1</Currency><Quantity>{2}</Quantity><StartPrice>5.00</StartPrice><CurrentPrice>5.00</CurrentPrice>" +
                "<BidCount>0</BidCount><StartTime>{3}</StartTime><EndTime>{4}</EndTime><Modified>{5}</Modified>{6}</Item>",
                id, (int)type, quantity, T(end.AddDays(-7)), T(end), T(DateTime.UtcNow.AddMinutes(-1)), extra);
        }

        /// <summary>
        /// A transaction of buyer7, made a minute ago.
        /// </summary>
        public static string Transaction(string itemId, string transactionId, int quantity, decimal price)
        {
            // The price is written both as TransactionPrice and as AmountPaid; the invariant
            // culture keeps the decimal point, so 12.50m is written as 12.50 whatever the
            // machine's culture.
            return string.Format(CultureInfo.InvariantCulture,
                "<Transaction><ItemId>{0}</ItemId><TransactionId>{1}</TransactionId><Buyer>buyer7</Buyer><QuantityPurchased>{2}</QuantityPurchased>" +
                "<TransactionPrice>{3}</TransactionPrice><AmountPaid>{3}</AmountPaid><CreatedTime>{4}</CreatedTime></Transaction>",
                itemId, transactionId, quantity, price, T(DateTime.UtcNow.AddMinutes(-1)));
        }

        /// <summary>
        /// Stores an item of the user with the local status given.
        /// </summary>
        public ItemAppData SaveItem(string itemId, string title, int category, decimal startPrice, AppStatusEnum status, Action<Item> more)
        {
            // Builds a minimal item; an empty itemId stands for an item not yet on eBay, which is
            // how the listing tests use it.
            Item item = new Item();
            item.ItemId = itemId;
            item.Title = title;
            item.CategoryId = category;
            item.StartPrice = startPrice;
            ItemAppData app = new ItemAppData();
            app.AppStatus = status;
            item.AppData = app;
            // The callback runs before Session.SaveItem so that anything it sets is stored with
            // the item; null adds nothing.
            if (more != null)
            {
                more(item);
            }
            Session.SaveItem(item);
            // The same ItemAppData object that was saved with the item is returned, and tests
            // query the Items table by its AppItemId.
            return app;
        }

        public DataTable Rows(string sql, params object[] args)
        {
            // Each ? placeholder in sql is filled from args in order, and only the first table of
            // the loaded data set is returned.
            return Store.DbHelper.LoadIntoDataSet("Rows", sql, args).Tables[0];
        }

        public string Setting(string key, int userId, SiteIdEnum site)
        {
            string value;
            // Looks the key up for this environment, the given user id and site; tests pass -1 for
            // the settings written without a user and expect null for a setting that was never
            // written.
            new AppSettingsImpl(Store.DbHelper).GetString(key, out value, Env.AppEnvId, userId, site);
            return value;
        }

        public void Dispose()
        {
            // The process is killed only if it has not already exited, and WaitForExit then
            // ensures it has ended before its folder is deleted.
            if (!mServer.HasExited)
            {
                mServer.Kill();
            }
            mServer.WaitForExit();
            // An IOException from the delete, such as a file that is still in use, is ignored so
            // that cleanup cannot fail a test that has otherwise passed.
            try
            {
                Directory.Delete(Folder, true);
            }
            catch (IOException)
            {
            }
        }
    }

    public class EBaySdkTests
    {
        /// <summary>
        /// A transaction that fills every section the parser reads: the item and transaction ids,
        /// the buyer, a checkout status with a shipping address, the item fields that follow
        /// Category, one external transaction and a sales record number. AmountPaid 20.00 is
        /// QuantityPurchased 2 times TransactionPrice 10.00.
        /// </summary>
        const string SALE_XML =
            "<Transaction><ItemId>110000000005</ItemId><TransactionId>77</TransactionId><AmountPaid>20.00</AmountPaid>" +
            "<QuantityPurchased>2</QuantityPurchased><CreatedTime>2024-05-01 10:00:00</CreatedTime><TransactionPrice>10.00</TransactionPrice>" +
            "<Currency>1</Currency><PaidStatus>1</PaidStatus><PaidDate>2024-05-02 09:00:00</PaidDate><AdjustmentAmount>-1.50</AdjustmentAmount>" +
            "<Buyer><User><UserId>buyer7</UserId><FeedbackScore>5</FeedbackScore></User></Buyer>" +
            "<CheckoutStatus><LastTimeModified>2024-05-02 09:00:00</LastTimeModified><StatusIs>Complete</StatusIs>" +
            "<ShippingAddress><Zip>95125</Zip></ShippingAddress></CheckoutStatus>" +
            "<Category>377</Category><Title>A book</Title><Type>2</Type><AutoPay>true</AutoPay>" +
            "<ExternalTransactions><ExternalTransaction><ExternalTransactionId>PP-1</ExternalTransactionId>" +
            "<PaymentOrRefundAmount>20.00</PaymentOrRefundAmount></ExternalTransaction></ExternalTransactions>" +
            "<SMSalesRecordNumber>1042</SMSalesRecordNumber></Transaction>";

        /// <summary>
        /// The navigator is placed on the document element, the Transaction or Item element that
        /// ParseXml and the serializers start from.
        /// </summary>
        static XPathNavigator Navigator(string xml)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(xml);
            return doc.DocumentElement.CreateNavigator();
        }

        [Fact]
        public void Sale_ParseXml_ReadsTransactionWithBuyerCheckoutAndItem()
        {
            // The parse must take values from several levels at once: the Buyer/User element,
            // CheckoutStatus and its ShippingAddress, and the item fields that sit directly under
            // Transaction.
            Sale sale = Sale.ParseXml(Navigator(SALE_XML));

            Assert.Equal("110000000005", sale.ItemId);
            Assert.Equal("77", sale.TransactionId);
            Assert.Equal("buyer7", sale.Buyer.UserId);
            Assert.Equal(2, sale.QuantityPurchased);
            Assert.Equal(10.00m, sale.Price);
            Assert.Equal(20.00m, sale.AmountPaid);
            Assert.Equal(new DateTime(2024, 5, 1, 10, 0, 0), sale.CreatedTime);
            Assert.Equal(PaidStatusEnum.Paid, sale.Checkout.Status.PaidStatus);
            Assert.Equal(-1.50m, sale.Checkout.Status.AdjustmentAmount);
            Assert.Equal("95125", sale.Checkout.Status.ShippingAddress.Zip);
            Assert.Equal(new DateTime(2024, 5, 2, 9, 0, 0), sale.Checkout.Status.LastTimeModified);
            Assert.Equal(377, sale.Item.CategoryId);
            // Type 2 in the XML has to come out as ItemTypes.Dutch.
            Assert.Equal(ItemTypes.Dutch, sale.Item.Type);
            // The parsed item carries the transaction's ItemId, although the XML has no ItemId
            // inside an item element.
            Assert.Equal(sale.ItemId, sale.Item.ItemId);
            Assert.True(sale.Item.Checkout.Details.AutoPay);
            Assert.Equal("PP-1", sale.ExternalTransactions[0].ExternalTransactionId);
            Assert.Equal(1042, sale.SMProDetails.SalesRecordNumber);

            // Without the Category marker there is no item; without external transactions, no collection.
            Sale bare = Sale.ParseXml(Navigator("<Transaction><ItemId>1</ItemId><TransactionId>2</TransactionId></Transaction>"));
            Assert.Null(bare.Item);
            Assert.Null(bare.ExternalTransactions);
            Assert.Null(bare.SMProDetails);
        }

        [Fact]
        public void Sale_ParseXml_FailureNamesTheTransaction()
        {
            // Replacing the quantity with text that is not a number makes the parse fail; the
            // message must name the failing transaction by ItemId and TransactionId, each in
            // brackets.
            APIException e = Assert.ThrowsAny<APIException>(() => Sale.ParseXml(Navigator(SALE_XML.Replace(">2</QuantityPurchased>", ">two</QuantityPurchased>"))));
            Assert.Contains("[110000000005][77]", e.Message);
        }

        [Fact]
        public void PaymentTerms_ReadFromItemAndWrittenBackInEachForm()
        {
            PaymentTerms terms = new PaymentTerms();
            // Other is given as 1 rather than true and must still read as set, while an Escrow
            // value of true must become EscrowPaidByBuyer.
            new PaymentTermsSerializer(terms).FromXmlGetItem(Navigator(
                "<Item><PaymentTerms><PayPalAccepted>true</PayPalAccepted><Other>1</Other><SeeDescription>true</SeeDescription>" +
                "<VisaMaster>true</VisaMaster><Escrow>true</Escrow></PaymentTerms></Item>"));
            Assert.True(terms.PayPalAccepted && terms.Other && terms.SeeDescription && terms.VisaMaster);
            // AmEx is missing from the XML and stays false.
            Assert.False(terms.AmEx);
            Assert.Equal(EscrowEnum.EscrowPaidByBuyer, terms.Escrow);

            // AddItem takes the old names, and only the flags that are set.
            XmlDocument request = new XmlDocument();
            XmlNode node = request.AppendChild(request.CreateElement("PaymentTerms"));
            // ToXmlAddItem adds its elements under the node it is given, not under the document
            // root.
            new PaymentTermsSerializer(terms).ToXmlAddItem(request, node);
            Assert.NotNull(node.SelectSingleNode("PaymentOther"));
            Assert.NotNull(node.SelectSingleNode("PaymentSeeDescription"));
            Assert.NotNull(node.SelectSingleNode("Escrow"));
            Assert.Null(node.SelectSingleNode("Other"));
            Assert.Null(node.SelectSingleNode("AmEx"));

            // The stored text and the hashtable give the same terms back.
            PaymentTerms stored = new PaymentTerms();
            // The stored text form and the hashtable form are each written from terms and read
            // into a fresh PaymentTerms.
            new PaymentTermsSerializer(stored).FromXml(new PaymentTermsSerializer(terms).ToXml());
            PaymentTerms hashed = new PaymentTerms();
            new PaymentTermsSerializer(hashed).FromHashtable(new PaymentTermsSerializer(terms).ToHashtable());
            foreach (PaymentTerms copy in new PaymentTerms[] { stored, hashed })
            {
                Assert.True(copy.PayPalAccepted && copy.Other && copy.SeeDescription && copy.VisaMaster);
                Assert.False(copy.AmEx || copy.COD);
                Assert.Equal(EscrowEnum.EscrowPaidByBuyer, copy.Escrow);
            }
            // Switching to the seller escrow value checks that the stored text keeps which side
            // pays, not only that escrow is set.
            terms.Escrow = EscrowEnum.EscrowPaidBySeller;
            new PaymentTermsSerializer(stored).FromXml(new PaymentTermsSerializer(terms).ToXml());
            Assert.Equal(EscrowEnum.EscrowPaidBySeller, stored.Escrow);

            // A fragment that is not in the serializer's own stored form must be refused with an
            // SdkException.
            Assert.Throws<SdkException>(() => new PaymentTermsSerializer(new PaymentTerms()).FromXml("<Other/>"));
        }

        [Fact]
        public void PaymentTerms_ModifiedOnlyWritesTheSetPropertiesTrueOrFalse()
        {
            PaymentTerms terms = new PaymentTerms();
            // AmEx is set explicitly to false, so ModifiedOnly must still write it.
            terms.AmEx = false;
            terms.COD = true;
            terms.Escrow = EscrowEnum.EscrowPaidBySeller;
            PaymentTermsSerializer serializer = new PaymentTermsSerializer(terms);
            // With ModifiedOnly, only the three properties assigned above are written, the false
            // one included.
            serializer.ModifiedOnly = true;
            XmlDocument request = new XmlDocument();
            XmlNode node = request.AppendChild(request.CreateElement("PaymentTerms"));
            serializer.ToXmlAddItem(request, node);

            Assert.Equal("false", node.SelectSingleNode("AmEx").InnerText);
            Assert.Equal("true", node.SelectSingleNode("COD").InnerText);
            // The seller escrow value is written under its own element name, EscrowBySeller.
            Assert.Equal("true", node.SelectSingleNode("EscrowBySeller").InnerText);
            // Exactly the three assigned properties and nothing else, so the unassigned flags such
            // as PayPalAccepted are left out.
            Assert.Equal(3, node.ChildNodes.Count);
        }

        [Fact]
        public void SynchronizeCategories_SavesTreeCharacteristicSetsAndFinanceOffers()
        {
            using (EBayRun run = new EBayRun())
            {
                // Forced so that the versions are not first compared with any earlier check.
                Assert.True(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, true));

                // Nine categories come from the server's categories.xml.
                Assert.Equal(9, run.Env.LoadAllCategories(SiteIdEnum.eBayUS).Count);
                ICategory fiction = run.Env.LoadCategory(SiteIdEnum.eBayUS, 377);
                Assert.Equal("Fiction", fiction.CategoryName);
                Assert.Equal(267, fiction.CategoryParentId);
                // Fiction is linked to characteristic set 1, version 3.
                Assert.Equal(1, fiction.CS.CSId);
                Assert.Equal(3, fiction.CS.CSVersion);
                Assert.True(fiction.CatalogEnabled);
                ICategory laptops = run.Env.LoadCategory(SiteIdEnum.eBayUS, 175672);
                // Category 175672 lists two finance offers, 1 and 2, in that order.
                Assert.Equal(new int[] { 1, 2 }, new int[] { laptops.FinanceOfferIDs[0], laptops.FinanceOfferIDs[1] });
                // Category 6001 has no characteristic set, so its CS is null.
                Assert.Null(run.Env.LoadCategory(SiteIdEnum.eBayUS, 6001).CS);
                // The two offers are stored once, in the FinanceOffers table, apart from the
                // categories that refer to them.
                Assert.Equal(2, run.Rows("SELECT * FROM FinanceOffers WHERE AppSiteId=0").Rows.Count);
                // Site features are stored as per-user settings for eBayUS.
                Assert.Equal("1", run.Setting("ReservePriceAllowed", run.User.AppUserId, SiteIdEnum.eBayUS));
                Assert.Equal("1.00", run.Setting("MinimumReservePrice", run.User.AppUserId, SiteIdEnum.eBayUS));
            }
        }

        [Fact]
        public void SynchronizeCategories_ChecksVersionsBeforeLoading()
        {
            using (EBayRun run = new EBayRun())
            {
                Assert.True(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, true));
                // The Categories setting begins with the category version followed by a semicolon.
                Assert.StartsWith("12;", run.Setting("Categories", -1, SiteIdEnum.eBayUS));

                // Checked today and not forced: eBay is not asked; forced with the same versions: nothing to load.
                Assert.False(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, false));
                Assert.False(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, true));

                // Bumping the server's version to 13 and renaming 377 shows whether a later load
                // really brings the tree back in.
                XmlDocument cats = run.Read("categories.xml");
                cats.SelectSingleNode("/eBay/CategoryVersion").InnerText = "13";
                cats.SelectSingleNode("/eBay/Categories/Category[CategoryId='377']/CategoryName").InnerText = "Novels";
                cats.Save(Path.Combine(run.Data, "categories.xml"));
                // Not forced and already checked today, so the new version is not seen yet.
                Assert.False(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, false));
                // Forced, the version change is found and the tree is loaded again, renaming 377
                // to Novels.
                Assert.True(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, true));
                Assert.StartsWith("13;", run.Setting("Categories", -1, SiteIdEnum.eBayUS));
                Assert.Equal("Novels", run.Env.LoadCategory(SiteIdEnum.eBayUS, 377).CategoryName);

                // A site without characteristic sets (error code 2) still gets its categories.
                Assert.True(run.Sync.SynchronizeCategories(SiteIdEnum.eBayUK, true));
                Assert.Equal(9, run.Env.LoadAllCategories(SiteIdEnum.eBayUK).Count);
                Assert.Null(run.Env.LoadCategory(SiteIdEnum.eBayUK, 377).CS);
                // The Category2CS setting for the UK site starts with 0.
                Assert.StartsWith("0;", run.Setting("Category2CS", -1, SiteIdEnum.eBayUK));
            }
        }

        [Fact]
        public void SynchronizeAttributes_SavesCharacteristicSetsXslAndOverrides()
        {
            using (EBayRun run = new EBayRun())
            {
                // Forced, like the category tests.
                Assert.True(run.Sync.SynchronizeAttributes(SiteIdEnum.eBayUS, true));

                // Ordered by CSId, so Rows[1] is set 2, the cars set that holds attribute 10246.
                DataTable sets = run.Rows("SELECT CSId, CSXml FROM AttributesCS WHERE AppSiteId=0 ORDER BY CSId");
                Assert.Equal(3, sets.Rows.Count);
                XmlDocument cars = new XmlDocument();
                cars.LoadXml((string)sets.Rows[1]["CSXml"]);
                Assert.NotNull(cars.SelectSingleNode("/eBay/Characteristics/CharacteristicsSet[@id='2']/Attribute[@id='10246']"));
                // Each row's CSXml holds only its own characteristic set, so set 1 must not appear
                // in set 2's XML.
                Assert.Null(cars.SelectSingleNode("//CharacteristicsSet[@id='1']"));
                // The attribute XSL is stored as stylesheet text in AttributesXSL.
                Assert.Contains("xsl:stylesheet", (string)run.Rows("SELECT XslText FROM AttributesXSL").Rows[0][0]);
                XmlDocument overrides = new XmlDocument();
                overrides.LoadXml(run.Setting("AttributesXSLOverrides", -1, SiteIdEnum.eBayUS));
                // The overrides setting holds a whole eBay XML document at version 7, with both
                // the XSL overrides and the global settings.
                Assert.Equal("7", overrides.SelectSingleNode("/eBay/Version").InnerText);
                Assert.NotNull(overrides.SelectSingleNode("/eBay/API.XSL.Overrides"));
                Assert.NotNull(overrides.SelectSingleNode("/eBay/GlobalSettings"));
                // The AttributesXslUpdate setting starts with 2 followed by a semicolon.
                Assert.StartsWith("2;", run.Setting("AttributesXslUpdate", -1, SiteIdEnum.eBayUS));
            }
        }

        [Fact]
        public void ListItemsToEBay_ListsPendingItemWithPictureAndPaymentTerms()
        {
            using (EBayRun run = new EBayRun())
            {
                // An empty ItemId and PendingAdd make this an item waiting for its first listing.
                ItemAppData app = run.SaveItem("", "The Old Man and the Sea", 377, 9.99m, AppStatusEnum.PendingAdd, delegate(Item item)
                {
                    item.PaymentTerms = new PaymentTerms();
                    item.PaymentTerms.PayPalAccepted = true;
                    item.PaymentTerms.Other = true;
                });
                // An 8x8 JPEG is put straight into ItemImages for this item; the listing is
                // expected to send it to the server as picture 1.
                using (Bitmap picture = new Bitmap(8, 8))
                using (MemoryStream jpeg = new MemoryStream())
                {
                    picture.Save(jpeg, ImageFormat.Jpeg);
                    run.Store.DbHelper.RunUpdate("INSERT INTO ItemImages (AppItemId, ImageData) VALUES (?, ?)", app.AppItemId, jpeg.ToArray());
                }

                run.Sync.ListItemsToEBay();

                DataRow row = run.Rows("SELECT * FROM Items WHERE AppItemId=?", app.AppItemId).Rows[0];
                Assert.Equal("", (string)row["AppError"]);
                // The server hands out 110000000001 for the first item it lists.
                Assert.Equal("110000000001", (string)row["ItemId"]);
                Assert.Equal((int)AppStatusEnum.Active, (int)row["AppStatus"]);
                // The fee and the times come from the AddItem answer: fees of 0.35 and an end
                // seven days after the start.
                Assert.Equal(0.35m, (decimal)row["EstimatedFees"]);
                Assert.Equal(7, ((DateTime)row["EndTime"] - (DateTime)row["StartTime"]).Days);
                // CurrentPrice starts at the item's StartPrice of 9.99.
                Assert.Equal(9.99m, (decimal)row["CurrentPrice"]);
                XmlNode listed = run.Read("items.xml").SelectSingleNode("/Items/Item[ItemId='110000000001']");
                Assert.Equal("1", listed.SelectSingleNode("PhotoCount").InnerText);
                // The server keeps the uploaded picture as <ItemId>_<number>.jpg in its pictures
                // folder.
                Assert.True(File.Exists(Path.Combine(run.Data, "pictures", "110000000001_1.jpg")));
                Assert.Equal("true", listed.SelectSingleNode("PaymentTerms/Other").InnerText);
                // The temporary image file made for the upload is gone once the listing is done.
                Assert.False(File.Exists(new ImageUtil().GetTempImagePath(run.Session.LoadItem(app.AppItemId, new LoadItemOptions()), 1, "LIT")));
            }
        }

        [Fact]
        public void ListItemsToEBay_KeepsTheRefusalOnThePendingItem()
        {
            using (EBayRun run = new EBayRun())
            {
                // Category 267 is the parent of Fiction (377), so eBay refuses to list in it.
                ItemAppData app = run.SaveItem("", "A book", 267, 9.99m, AppStatusEnum.PendingAdd, null);

                run.Sync.ListItemsToEBay();

                DataRow row = run.Rows("SELECT * FROM Items WHERE AppItemId=?", app.AppItemId).Rows[0];
                // The refusal is stored as AppError; the item stays PendingAdd without an ItemId,
                // and a status message reports the failure.
                Assert.Contains("not a leaf category", (string)row["AppError"]);
                Assert.Equal((int)AppStatusEnum.PendingAdd, (int)row["AppStatus"]);
                Assert.Equal("", (string)row["ItemId"]);
                Assert.Contains(run.Status, s => s.Contains("Listing item failed"));
            }
        }

        [Fact]
        public void ListItemsToEBay_MotorsSubtitleGoesOutAsAttribute10246()
        {
            using (EBayRun run = new EBayRun())
            {
                // Unlike the other listing tests, this one loads the category tree before listing.
                run.Sync.SynchronizeCategories(SiteIdEnum.eBayUS, true);
                run.SaveItem("", "Ford Mustang 1967", 6037, 900m, AppStatusEnum.PendingAdd, delegate(Item item)
                {
                    item.SubTitle = "Low miles";
                    // Characteristic set 2 is the cars set, the one that holds attribute 10246.
                    AttributeSet set = new AttributeSet();
                    set.AttributeSetId = 2;
                    item.Attributes = new Attributes();
                    item.Attributes.AttributeSets.Add(set);
                });
                run.SaveItem("", "A novel", 377, 9.99m, AppStatusEnum.PendingAdd, delegate(Item item) { item.SubTitle = "Signed"; });

                run.Sync.ListItemsToEBay();

                XmlDocument items = run.Read("items.xml");
                XmlNode car = items.SelectSingleNode("/Items/Item[Category='6037']");
                // The car goes out with no subtitle text; its subtitle is sent instead as the
                // value of attribute 10246 in its attribute set.
                Assert.Null(car.SelectSingleNode("SubTitle[text()]"));
                Assert.Equal("Low miles", car.SelectSingleNode("AttributeSets/AttributeSet/Attribute[@id='10246']/Value").InnerText);
                XmlNode novel = items.SelectSingleNode("/Items/Item[Category='377']");
                // The novel is not in that set, so its subtitle goes out unchanged as SubTitle.
                Assert.Equal("Signed", novel.SelectSingleNode("SubTitle").InnerText);
                // The fee charged for the novel with its subtitle.
                Assert.Equal("0.85", novel.SelectSingleNode("ListingFee").InnerText);
                // Both items end up active with no error.
                Assert.Equal(2, run.Rows("SELECT * FROM Items WHERE AppStatus=? AND AppError=''", (int)AppStatusEnum.Active).Rows.Count);
            }
        }

        [Fact]
        public void RelistItemsToEBay_ListsTheEndedItemAgain()
        {
            using (EBayRun run = new EBayRun())
            {
                // The server's copy ended a day ago, so eBay accepts the relist.
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000050", ItemTypes.Auction, 1, DateTime.UtcNow.AddDays(-1), "") + "</Items>");
                ItemAppData app = run.SaveItem("110000000050", "Item 110000000050", 377, 5m, AppStatusEnum.PendingRelist, null);

                run.Sync.RelistItemsToEBay();

                DataRow row = run.Rows("SELECT * FROM Items WHERE AppItemId=?", app.AppItemId).Rows[0];
                // The relist gets the next number, 110000000051, the old id moves to RelistId, and
                // the server records where the new item came from in RelistedFrom.
                Assert.Equal("110000000051", (string)row["ItemId"]);
                Assert.Equal("110000000050", (string)row["RelistId"]);
                Assert.Equal((int)AppStatusEnum.Active, (int)row["AppStatus"]);
                Assert.Equal("110000000050", run.Read("items.xml").SelectSingleNode("/Items/Item[ItemId='110000000051']/RelistedFrom").InnerText);
            }
        }

        [Fact]
        public void RelistItemsToEBay_RefusedRelistGetsItsItemIdBack()
        {
            using (EBayRun run = new EBayRun())
            {
                // The server's copy still ends a day from now, so the relist is refused.
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000050", ItemTypes.Auction, 1, DateTime.UtcNow.AddDays(1), "") + "</Items>");
                ItemAppData app = run.SaveItem("110000000050", "Item 110000000050", 377, 5m, AppStatusEnum.PendingRelist, null);

                run.Sync.RelistItemsToEBay();

                DataRow row = run.Rows("SELECT * FROM Items WHERE AppItemId=?", app.AppItemId).Rows[0];
                // The refused item keeps its original ItemId, no RelistId, the refusal text and
                // the PendingRelist status.
                Assert.Equal("110000000050", (string)row["ItemId"]);
                Assert.Equal("", (string)row["RelistId"]);
                Assert.Contains("has not ended", (string)row["AppError"]);
                Assert.Equal((int)AppStatusEnum.PendingRelist, (int)row["AppStatus"]);
            }
        }

        [Fact]
        public void UpdateSalesFromEBay_BringsInSalesAndTheItemsTheyAreOf()
        {
            using (EBayRun run = new EBayRun())
            {
                // Item 60 is an auction that ended two minutes ago; item 61 is a fixed price item
                // with three units that is not in the local store.
                run.Write("items.xml", "<Items>" +
                    EBayRun.ServerItem("110000000060", ItemTypes.Auction, 1, DateTime.UtcNow.AddMinutes(-2), "") +
                    EBayRun.ServerItem("110000000061", ItemTypes.FixedPrice, 3, DateTime.UtcNow.AddDays(3), "") + "</Items>");
                // The auction's sale has transaction id 0; the fixed price sale is of two units
                // with id 9001.
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000060", "0", 1, 12.50m) +
                    EBayRun.Transaction("110000000061", "9001", 2, 5m) + "</Transactions>");
                ItemAppData auction = run.SaveItem("110000000060", "Item 110000000060", 377, 5m, AppStatusEnum.Active, null);

                run.Sync.UpdateSalesFromEBay();

                // FindSale gives the local sale id of an item id and transaction id pair, which
                // LoadSale then reads.
                ISale sale = run.Session.LoadSale(run.Session.FindSale("110000000060", "0"));
                Assert.Equal("buyer7", sale.Buyer.UserId);
                Assert.Equal(12.50m, sale.Price);
                Assert.Equal(auction.AppItemId, ((ISaleAppData)sale.AppData).AppItemId);
                DataRow item = run.Rows("SELECT * FROM Items WHERE AppItemId=?", auction.AppItemId).Rows[0];
                // The sale closes the stored auction: Sold, at the sale price, with buyer7 as its
                // high bidder.
                Assert.Equal((int)AppStatusEnum.Sold, (int)item["AppStatus"]);
                Assert.Equal(12.50m, (decimal)item["CurrentPrice"]);
                Assert.Equal("buyer7", (string)item["HighBidderUserId"]);

                // The fixed price item was not in the store: it is fetched and saved with its sale.
                DataRow fetched = run.Rows("SELECT * FROM Items WHERE ItemId='110000000061'").Rows[0];
                Assert.Equal((int)AppStatusEnum.Active, (int)fetched["AppStatus"]);
                Assert.Equal(2, run.Session.LoadSale(run.Session.FindSale("110000000061", "9001")).QuantityPurchased);
                // buyer7 is stored once in Users.
                Assert.Equal(1, run.Rows("SELECT * FROM Users WHERE UserId='buyer7'").Rows.Count);
                // The sales mark is kept per user with no site.
                Assert.NotNull(run.Setting("Last Sales Update", run.User.AppUserId, SiteIdEnum.Unknown));
            }
        }

        [Fact]
        public void UpdateSalesFromEBay_DataSourceDownKeepsTheSalesMark()
        {
            using (EBayRun run = new EBayRun())
            {
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000060", ItemTypes.FixedPrice, 3, DateTime.UtcNow.AddDays(3), "") + "</Items>");
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000060", "9001", 1, 5m) + "</Transactions>");
                // The marker makes the server report eBay's transaction data as out of reach.
                run.Write("datasource-down", "");

                run.Sync.UpdateSalesFromEBay();

                // Nothing is saved and no mark is written, so the next call asks from the same
                // start.
                Assert.Null(run.Setting("Last Sales Update", run.User.AppUserId, SiteIdEnum.Unknown));
                Assert.Equal(0, run.Rows("SELECT * FROM Sales").Rows.Count);

                // The next run asks again from the same start and gets the sale.
                File.Delete(Path.Combine(run.Data, "datasource-down"));
                run.Sync.UpdateSalesFromEBay();
                Assert.Equal(1, run.Rows("SELECT * FROM Sales").Rows.Count);
                Assert.NotNull(run.Setting("Last Sales Update", run.User.AppUserId, SiteIdEnum.Unknown));
            }
        }

        [Fact]
        public void UpdateSalesFromEBay_ExpiresActiveItemsOnlyPastTheBuffer()
        {
            using (EBayRun run = new EBayRun())
            {
                // With no server data, only the end times count: the item that ended three hours
                // ago becomes Unsold, while the one that ended an hour ago stays Active.
                ItemAppData ended = run.SaveItem("110000000065", "Ended", 377, 5m, AppStatusEnum.Active, delegate(Item item) { item.EndTime = DateTime.UtcNow.AddHours(-3); });
                ItemAppData ending = run.SaveItem("110000000066", "Just ended", 377, 5m, AppStatusEnum.Active, delegate(Item item) { item.EndTime = DateTime.UtcNow.AddHours(-1); });

                run.Sync.UpdateSalesFromEBay();

                Assert.Equal((int)AppStatusEnum.Unsold, (int)run.Rows("SELECT AppStatus FROM Items WHERE AppItemId=?", ended.AppItemId).Rows[0][0]);
                Assert.Equal((int)AppStatusEnum.Active, (int)run.Rows("SELECT AppStatus FROM Items WHERE AppItemId=?", ending.AppItemId).Rows[0][0]);
            }
        }

        [Fact]
        public void UpdatePricesFromEBay_MergesEventsIntoStoredItems()
        {
            using (EBayRun run = new EBayRun())
            {
                // The server shows 70 with its own title and five units, and the transaction sells
                // two of them.
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000070", ItemTypes.FixedPrice, 5, DateTime.UtcNow.AddDays(3), "<BidCount>0</BidCount>") + "</Items>");
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000070", "9001", 2, 5m) + "</Transactions>");
                // The stored copy has an old title and no sales, so every merged field shows up as
                // a change.
                ItemAppData app = run.SaveItem("110000000070", "Old title", 377, 5m, AppStatusEnum.Active, delegate(Item item)
                {
                    item.Type = ItemTypes.FixedPrice;
                    item.Quantity = 5;
                    item.EndTime = DateTime.UtcNow.AddDays(3);
                });

                run.Sync.UpdatePricesFromEBay();

                DataRow row = run.Rows("SELECT * FROM Items WHERE AppItemId=?", app.AppItemId).Rows[0];
                // QuantitySold, Title and high bidder are all taken from the server's events.
                Assert.Equal(2, (int)row["QuantitySold"]);
                Assert.Equal("Item 110000000070", (string)row["Title"]);
                Assert.Equal("buyer7", (string)row["HighBidderUserId"]);
                // buyer7's e-mail comes from the server's users.xml.
                Assert.Equal("buyer7@example.com", run.Session.LoadBuyer("buyer7").Email);
                // The prices mark is kept per user with no site.
                Assert.NotNull(run.Setting("Last Prices Update", run.User.AppUserId, SiteIdEnum.Unknown));
            }
        }

        [Fact]
        public void GetFeedbacksFromEBay_KeepsBuyersFeedbackUpToTheMark()
        {
            using (EBayRun run = new EBayRun())
            {
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000080", ItemTypes.FixedPrice, 3, DateTime.UtcNow.AddDays(3), "") + "</Items>");
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000080", "9001", 1, 5m) + "</Transactions>");
                // The sale is brought in first so that incoming feedback can be tied to a local
                // sale.
                run.Sync.UpdateSalesFromEBay();
                // Placeholders: {0} target user, {1} commenter, {2} role, {3} text, {4} time of
                // comment.
                string feedback = "<Feedback><TargetUser>{0}</TargetUser><CommentingUserId>{1}</CommentingUserId><CommentingUserScore>5</CommentingUserScore>" +
                    "<FeedbackRole>{2}</FeedbackRole><CommentType>Positive</CommentType><CommentText>{3}</CommentText><TimeOfComment>{4}</TimeOfComment>" +
                    "<ItemId>110000000080</ItemId><TransactionId>9001</TransactionId></Feedback>";
                // One feedback from buyer7 for seller1 a minute ago, and one from seller1 for
                // buyer7 two minutes ago.
                run.Write("feedback.xml", "<FeedbackDetails>" +
                    string.Format(feedback, "seller1", "buyer7", 1, "Fast shipping", EBayRun.T(DateTime.UtcNow.AddMinutes(-1))) +
                    string.Format(feedback, "buyer7", "seller1", 2, "Great buyer", EBayRun.T(DateTime.UtcNow.AddMinutes(-2))) + "</FeedbackDetails>");

                run.Sync.GetFeedbacksFromEBay(SiteIdEnum.eBayUS);

                DataTable saved = run.Rows("SELECT * FROM Feedbacks");
                // Only the feedback received by seller1 is kept, not the one seller1 left.
                Assert.Equal(1, saved.Rows.Count);
                Assert.Equal("Fast shipping", (string)saved.Rows[0]["CommentText"]);
                // The kept feedback is linked to the sale by item and transaction id and is not
                // pending, since it came from eBay.
                Assert.Equal(run.Session.FindSale("110000000080", "9001"), (int)saved.Rows[0]["AppSaleId"]);
                Assert.Equal(0, (int)saved.Rows[0]["AppPending"]);

                // Feedback older than the mark is not read again.
                XmlDocument all = run.Read("feedback.xml");
                // A copy of the first feedback from buyer8, dated an hour ago, which is before the
                // mark set by the call above.
                XmlNode older = all.DocumentElement.FirstChild.CloneNode(true);
                older.SelectSingleNode("CommentingUserId").InnerText = "buyer8";
                older.SelectSingleNode("TimeOfComment").InnerText = EBayRun.T(DateTime.UtcNow.AddHours(-1));
                all.DocumentElement.AppendChild(older);
                all.Save(Path.Combine(run.Data, "feedback.xml"));
                run.Sync.GetFeedbacksFromEBay(SiteIdEnum.eBayUS);
                // Still one row, so the older entry was not taken in.
                Assert.Equal(1, run.Rows("SELECT * FROM Feedbacks").Rows.Count);
            }
        }

        [Fact]
        public void LeaveFeedbacksToEBay_SendsPendingFeedbackOnce()
        {
            using (EBayRun run = new EBayRun())
            {
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000090", ItemTypes.FixedPrice, 3, DateTime.UtcNow.AddDays(3), "") + "</Items>");
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000090", "9001", 1, 5m) + "</Transactions>");
                run.Sync.UpdateSalesFromEBay();
                // Both feedbacks below are for the same sale and are left by seller1.
                int saleId = run.Session.FindSale("110000000090", "9001");
                for (int i = 0; i < 2; i++)
                {
                    Feedback f = new Feedback();
                    f.ItemId = "110000000090";
                    f.CommentingUserId = "seller1";
                    f.CommentText = "Great buyer " + i;
                    FeedbackAppData app = new FeedbackAppData();
                    app.AppSaleId = saleId;
                    f.AppData = app;
                    // Saved locally, the feedbacks are pending until they are sent.
                    run.Session.SaveFeedback(f);
                }

                // The target user is not set on the feedbacks; it is taken from the sale's buyer.
                run.Sync.LeaveFeedbacksToEBay();

                // Only the first feedback reached the server's feedback.xml.
                XmlNode left = run.Read("feedback.xml").SelectSingleNode("/FeedbackDetails/Feedback");
                Assert.Equal("buyer7", left.SelectSingleNode("TargetUser").InnerText);
                Assert.Equal("Great buyer 0", left.SelectSingleNode("CommentText").InnerText);
                DataTable rows = run.Rows("SELECT AppPending, AppError FROM Feedbacks ORDER BY AppFeedbackId");
                Assert.Equal(0, (int)rows.Rows[0]["AppPending"]);
                Assert.Equal(1, (int)rows.Rows[1]["AppPending"]);
                // The second was refused because feedback had already been left for that sale; it
                // stays pending and keeps the refusal as AppError.
                Assert.Contains("left already", (string)rows.Rows[1]["AppError"]);
            }
        }

        [Fact]
        public void Orders_AreBroughtInAndAddedToEBay()
        {
            using (EBayRun run = new EBayRun())
            {
                // Three items and four sales: order 1 on the server holds sales 1 and 2, and item
                // 103 has two sales, 3 and 4, not in any order.
                DateTime end = DateTime.UtcNow.AddDays(3);
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000101", ItemTypes.FixedPrice, 3, end, "") +
                    EBayRun.ServerItem("110000000102", ItemTypes.FixedPrice, 3, end, "") + EBayRun.ServerItem("110000000103", ItemTypes.FixedPrice, 3, end, "") + "</Items>");
                run.Write("transactions.xml", "<Transactions>" + EBayRun.Transaction("110000000101", "1", 1, 5m) + EBayRun.Transaction("110000000102", "2", 1, 5m) +
                    EBayRun.Transaction("110000000103", "3", 1, 5m) + EBayRun.Transaction("110000000103", "4", 1, 5m) + "</Transactions>");
                run.Write("orders.xml", string.Format("<Orders><Order><OrderId>1</OrderId><Seller>seller1</Seller><Buyer>buyer7</Buyer><Status>1</Status>" +
                    "<CreatedTime>{0}</CreatedTime><Transactions><Transaction><ItemId>110000000101</ItemId><TransactionId>1</TransactionId></Transaction>" +
                    "<Transaction><ItemId>110000000102</ItemId><TransactionId>2</TransactionId></Transaction></Transactions></Order></Orders>",
                    EBayRun.T(DateTime.UtcNow.AddMinutes(-1))));
                // Sales are brought in first so that the orders can be linked to stored sales.
                run.Sync.UpdateSalesFromEBay();

                run.Sync.UpdateOrdersFromEBay();

                IOrder order = run.Session.OrdersManager.LoadOrderByEBayId("1", true);
                // The order comes in Completed, for buyer7, with both of its sales.
                Assert.Equal(OrderStatusEnum.Completed, order.Status);
                Assert.Equal("buyer7", ((IOrderAppData)order.AppData).BuyerUserId);
                Assert.Equal(2, order.Sales.Count);

                // The two other sales of buyer7, combined here, go to eBay as an order.
                Order combined = new Order();
                // CompletedInDB marks an order combined locally and not yet on eBay, which
                // AddOrdersToEBay picks up.
                combined.Status = OrderStatusEnum.CompletedInDB;
                combined.AppData = new OrderAppData();
                combined.Sales.Add(run.Session.LoadSale(run.Session.FindSale("110000000103", "3")));
                combined.Sales.Add(run.Session.LoadSale(run.Session.FindSale("110000000103", "4")));
                run.Session.OrdersManager.SaveOrder(combined);

                // The return value is the number of orders added, here one.
                Assert.Equal(1, run.Sync.AddOrdersToEBay());

                IOrder added = run.Session.OrdersManager.LoadOrderByEBayId("2", true);
                // The server gives the new order id 2; it comes back Completed with both sales,
                // the server now has two orders, and no CompletedInDB order is left.
                Assert.Equal(OrderStatusEnum.Completed, added.Status);
                Assert.Equal(2, added.Sales.Count);
                Assert.Equal(2, run.Read("orders.xml").SelectNodes("/Orders/Order").Count);
                Assert.Equal(0, run.Session.OrdersManager.LoadOrdersByStatus(OrderStatusEnum.CompletedInDB, false).Count);
            }
        }

        [Fact]
        public void UpdateUserDetailsFromEBay_TakesEmailAndStoreCategories()
        {
            using (EBayRun run = new EBayRun())
            {
                // seller1's details come from the server's users.xml.
                run.Sync.UpdateUserDetailsFromEBay();

                // The AppUser object held by the run is itself updated, and the saved copy read
                // back from the store matches it.
                Assert.Equal("seller1@example.com", run.User.Email);
                Assert.Equal(42, run.User.EBayUser.FeedbackScore);
                Assert.Equal(new string[] { "Books", "Cars" }, new string[] { run.User.StoreCategories[0], run.User.StoreCategories[1] });
                Assert.Equal("seller1@example.com", run.Env.UserManager.LoadUser(run.User.AppUserId).Email);
            }
        }

        [Fact]
        public void ImportItemsFromEBay_ReadsEveryPageAndKeepsLocalData()
        {
            using (EBayRun run = new EBayRun())
            {
                // Four server items: 111 and 112 fixed price, 113 an auction that ended a day ago,
                // and 114 with a Duration element added.
                DateTime end = DateTime.UtcNow.AddDays(3);
                run.Write("items.xml", "<Items>" + EBayRun.ServerItem("110000000111", ItemTypes.FixedPrice, 3, end, "") +
                    EBayRun.ServerItem("110000000112", ItemTypes.FixedPrice, 3, end, "") + EBayRun.ServerItem("110000000113", ItemTypes.Auction, 1, DateTime.UtcNow.AddDays(-1), "") +
                    EBayRun.ServerItem("110000000114", ItemTypes.FixedPrice, 3, end, "<Duration>7 days</Duration>") + "</Items>");
                // 112 is already stored with an old title and a local SKU.
                run.SaveItem("110000000112", "Old title", 377, 5m, AppStatusEnum.Active, delegate(Item item) { ((ItemAppData)item.AppData).AppSku = "SKU-12"; });
                // The SDK reads the GetSellerListConfig setting during the import; here it is set
                // to 14,1 without a user or site.
                new AppSettingsImpl(run.Store.DbHelper).SetString("GetSellerListConfig", "14,1", run.Env.AppEnvId, -1, SiteIdEnum.Unknown);

                // The last page cannot be read; the import goes past it and ends.
                Assert.True(Task.Run(() => run.Sync.ImportItemsFromEBay()).Wait(TimeSpan.FromMinutes(1)));

                DataTable items = run.Rows("SELECT ItemId, AppSku, Title, AppStatus FROM Items ORDER BY ItemId");
                // Three items are stored and 114 is not among them; 112 keeps its SKU but takes
                // the server's title, and the ended auction 113 is stored as Unsold.
                Assert.Equal(3, items.Rows.Count);
                Assert.Equal("SKU-12", (string)items.Rows[1]["AppSku"]);
                Assert.Equal("Item 110000000112", (string)items.Rows[1]["Title"]);
                Assert.Equal((int)AppStatusEnum.Unsold, (int)items.Rows[2]["AppStatus"]);
            }
        }
    }
}
