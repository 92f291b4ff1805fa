-- Foods.sql: schema and seed data of Foods.db3, the tables the program's jobs read or write.
-- The build pipes a PRAGMA key line and then this file into the sqlcipher command line.
-- AppTbl: user and cpu_id start as N/A, so the first start goes through registration.
-- min_fd, step1_fd, step2_fd and max_fd (app_int) size the discard list in Fill_DiscardList:
-- with up to 40 foods given, each band's range stays open (20 < 30, 34 < 38, up to 42 < 50).
-- Foods: groups 10 to 23, FoodId 0 is the group's title, foods run from FoodId 1 without gaps.
-- Names are upper case, distinct in each language, hold no "." or "_", and none begins another.
-- StWghtFoods: each food repeated StWeight times, rowids 1 to its row count.
-- PData: the persons, empty.
-- Write-ahead logging: the code closes connections whose readers it has not read to the end;
-- with a rollback journal such a reader would keep every later write out ("database is locked").
PRAGMA journal_mode = WAL;

CREATE TABLE AppTbl (
    app_id TEXT NOT NULL PRIMARY KEY,
    app_val TEXT NOT NULL,
    app_int INTEGER NOT NULL DEFAULT 0
);

INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('user', 'N/A', 0);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('cpu_id', 'N/A', 0);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('app_name', 'RENTADOR', 0);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('min_fd', 'N/A', 20);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('step1_fd', 'N/A', 30);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('step2_fd', 'N/A', 36);
INSERT INTO AppTbl (app_id, app_val, app_int) VALUES ('max_fd', 'N/A', 50);

CREATE TABLE Foods (
    GrpId INTEGER NOT NULL,
    FoodId INTEGER NOT NULL,
    StWeight INTEGER NOT NULL,
    GrkName TEXT NOT NULL,
    EngName TEXT NOT NULL,
    RussName TEXT NOT NULL,
    PRIMARY KEY (GrpId, FoodId)
);

CREATE TABLE StWghtFoods (
    GrpId INTEGER NOT NULL,
    FoodId INTEGER NOT NULL,
    StWeight INTEGER NOT NULL,
    GrkName TEXT NOT NULL,
    EngName TEXT NOT NULL,
    RussName TEXT NOT NULL
);

CREATE TABLE PData (
    PDid INTEGER PRIMARY KEY,
    LName TEXT,
    FName TEXT,
    Sex INTEGER,
    Hght INTEGER,
    Weight INTEGER,
    YY INTEGER,
    Lang INTEGER,
    MMidx INTEGER,
    DDidx INTEGER,
    sxolio TEXT,
    EyeClrIdx INTEGER,
    HairClrIdx INTEGER,
    DateCrt TEXT,
    DateUpdt TEXT,
    Modalities TEXT,
    Therapy TEXT
);

BEGIN TRANSACTION;

-- 10 Dairy
INSERT INTO Foods VALUES (10, 0, 0, 'ΓΑΛΑΚΤΟΚΟΜΙΚΑ', 'DAIRY', 'МОЛОЧНЫЕ ПРОДУКТЫ');
INSERT INTO Foods VALUES (10, 1, 3, 'ΓΑΛΑ ΑΓΕΛΑΔΑΣ', 'COW MILK', 'КОРОВЬЕ МОЛОКО');
INSERT INTO Foods VALUES (10, 2, 2, 'ΓΑΛΑ ΚΑΤΣΙΚΑΣ', 'GOAT MILK', 'КОЗЬЕ МОЛОКО');
INSERT INTO Foods VALUES (10, 3, 1, 'ΓΑΛΑ ΠΡΟΒΑΤΟΥ', 'SHEEP MILK', 'ОВЕЧЬЕ МОЛОКО');
INSERT INTO Foods VALUES (10, 4, 3, 'ΓΙΑΟΥΡΤΙ', 'YOGURT', 'ЙОГУРТ');
INSERT INTO Foods VALUES (10, 5, 2, 'ΒΟΥΤΥΡΟ', 'BUTTER', 'СЛИВОЧНОЕ МАСЛО');
INSERT INTO Foods VALUES (10, 6, 2, 'ΚΡΕΜΑ ΓΑΛΑΚΤΟΣ', 'CREAM', 'СЛИВКИ');
INSERT INTO Foods VALUES (10, 7, 3, 'ΦΕΤΑ', 'FETA CHEESE', 'СЫР ФЕТА');
INSERT INTO Foods VALUES (10, 8, 2, 'ΓΡΑΒΙΕΡΑ', 'GRUYERE CHEESE', 'СЫР ГРАВЬЕРА');
INSERT INTO Foods VALUES (10, 9, 1, 'ΤΥΡΙ ΤΣΕΝΤΑΡ', 'CHEDDAR CHEESE', 'СЫР ЧЕДДЕР');
INSERT INTO Foods VALUES (10, 10, 1, 'ΜΟΤΣΑΡΕΛΑ', 'MOZZARELLA', 'МОЦАРЕЛЛА');
INSERT INTO Foods VALUES (10, 11, 1, 'ΚΕΦΙΡ', 'KEFIR', 'КЕФИР');

-- 11 Meat
INSERT INTO Foods VALUES (11, 0, 0, 'ΚΡΕΑΤΑ', 'MEAT', 'МЯСО');
INSERT INTO Foods VALUES (11, 1, 3, 'ΜΟΣΧΑΡΙ', 'BEEF', 'ГОВЯДИНА');
INSERT INTO Foods VALUES (11, 2, 3, 'ΧΟΙΡΙΝΟ', 'PORK', 'СВИНИНА');
INSERT INTO Foods VALUES (11, 3, 2, 'ΑΡΝΙ', 'LAMB', 'БАРАНИНА');
INSERT INTO Foods VALUES (11, 4, 1, 'ΚΑΤΣΙΚΙ', 'GOAT MEAT', 'КОЗЛЯТИНА');
INSERT INTO Foods VALUES (11, 5, 1, 'ΚΟΥΝΕΛΙ', 'RABBIT', 'КРОЛИК');
INSERT INTO Foods VALUES (11, 6, 2, 'ΖΑΜΠΟΝ', 'HAM', 'ВЕТЧИНА');
INSERT INTO Foods VALUES (11, 7, 2, 'ΜΠΕΙΚΟΝ', 'BACON', 'БЕКОН');
INSERT INTO Foods VALUES (11, 8, 1, 'ΣΑΛΑΜΙ', 'SALAMI', 'САЛЯМИ');
INSERT INTO Foods VALUES (11, 9, 2, 'ΛΟΥΚΑΝΙΚΟ', 'SAUSAGE', 'КОЛБАСА');
INSERT INTO Foods VALUES (11, 10, 1, 'ΣΥΚΩΤΙ ΜΟΣΧΑΡΙΣΙΟ', 'CALF LIVER', 'ГОВЯЖЬЯ ПЕЧЕНЬ');
INSERT INTO Foods VALUES (11, 11, 1, 'ΕΛΑΦΙ', 'VENISON', 'ОЛЕНИНА');

-- 12 Poultry and eggs
INSERT INTO Foods VALUES (12, 0, 0, 'ΠΟΥΛΕΡΙΚΑ ΚΑΙ ΑΥΓΑ', 'POULTRY AND EGGS', 'ПТИЦА И ЯЙЦА');
INSERT INTO Foods VALUES (12, 1, 3, 'ΚΟΤΟΠΟΥΛΟ', 'CHICKEN', 'КУРИЦА');
INSERT INTO Foods VALUES (12, 2, 2, 'ΓΑΛΟΠΟΥΛΑ', 'TURKEY', 'ИНДЕЙКА');
INSERT INTO Foods VALUES (12, 3, 1, 'ΠΑΠΙΑ', 'DUCK', 'УТКА');
INSERT INTO Foods VALUES (12, 4, 1, 'ΧΗΝΑ', 'GOOSE', 'ГУСЬ');
INSERT INTO Foods VALUES (12, 5, 1, 'ΟΡΤΥΚΙ', 'QUAIL', 'ПЕРЕПЕЛ');
INSERT INTO Foods VALUES (12, 6, 1, 'ΦΡΑΓΚΟΚΟΤΑ', 'GUINEA FOWL', 'ЦЕСАРКА');
INSERT INTO Foods VALUES (12, 7, 1, 'ΦΑΣΙΑΝΟΣ', 'PHEASANT', 'ФАЗАН');
INSERT INTO Foods VALUES (12, 8, 1, 'ΣΤΡΟΥΘΟΚΑΜΗΛΟΣ', 'OSTRICH', 'СТРАУС');
INSERT INTO Foods VALUES (12, 9, 2, 'ΑΣΠΡΑΔΙ ΑΥΓΟΥ', 'EGG WHITE', 'ЯИЧНЫЙ БЕЛОК');
INSERT INTO Foods VALUES (12, 10, 2, 'ΚΡΟΚΟΣ ΑΥΓΟΥ', 'EGG YOLK', 'ЯИЧНЫЙ ЖЕЛТОК');

-- 13 Fish and seafood
INSERT INTO Foods VALUES (13, 0, 0, 'ΨΑΡΙΑ ΚΑΙ ΘΑΛΑΣΣΙΝΑ', 'FISH AND SEAFOOD', 'РЫБА И МОРЕПРОДУКТЫ');
INSERT INTO Foods VALUES (13, 1, 2, 'ΣΟΛΟΜΟΣ', 'SALMON', 'ЛОСОСЬ');
INSERT INTO Foods VALUES (13, 2, 2, 'ΤΟΝΟΣ', 'TUNA', 'ТУНЕЦ');
INSERT INTO Foods VALUES (13, 3, 2, 'ΣΑΡΔΕΛΑ', 'SARDINE', 'САРДИНА');
INSERT INTO Foods VALUES (13, 4, 2, 'ΜΠΑΚΑΛΙΑΡΟΣ', 'COD', 'ТРЕСКА');
INSERT INTO Foods VALUES (13, 5, 1, 'ΓΑΥΡΟΣ', 'ANCHOVY', 'АНЧОУС');
INSERT INTO Foods VALUES (13, 6, 1, 'ΣΚΟΥΜΠΡΙ', 'MACKEREL', 'СКУМБРИЯ');
INSERT INTO Foods VALUES (13, 7, 1, 'ΤΣΙΠΟΥΡΑ', 'SEA BREAM', 'ДОРАДО');
INSERT INTO Foods VALUES (13, 8, 2, 'ΓΑΡΙΔΑ', 'SHRIMP', 'КРЕВЕТКА');
INSERT INTO Foods VALUES (13, 9, 1, 'ΚΑΛΑΜΑΡΙ', 'SQUID', 'КАЛЬМАР');
INSERT INTO Foods VALUES (13, 10, 1, 'ΧΤΑΠΟΔΙ', 'OCTOPUS', 'ОСЬМИНОГ');
INSERT INTO Foods VALUES (13, 11, 1, 'ΜΥΔΙΑ', 'MUSSELS', 'МИДИИ');

-- 14 Cereals
INSERT INTO Foods VALUES (14, 0, 0, 'ΔΗΜΗΤΡΙΑΚΑ', 'CEREALS', 'ЗЛАКИ');
INSERT INTO Foods VALUES (14, 1, 3, 'ΑΛΕΥΡΙ ΣΙΤΟΥ', 'WHEAT FLOUR', 'ПШЕНИЧНАЯ МУКА');
INSERT INTO Foods VALUES (14, 2, 2, 'ΓΛΟΥΤΕΝΗ ΣΙΤΟΥ', 'WHEAT GLUTEN', 'ПШЕНИЧНЫЙ ГЛЮТЕН');
INSERT INTO Foods VALUES (14, 3, 3, 'ΛΕΥΚΟ ΨΩΜΙ', 'WHITE BREAD', 'БЕЛЫЙ ХЛЕБ');
INSERT INTO Foods VALUES (14, 4, 2, 'ΖΥΜΑΡΙΚΑ', 'PASTA', 'МАКАРОНЫ');
INSERT INTO Foods VALUES (14, 5, 3, 'ΡΥΖΙ', 'RICE', 'РИС');
INSERT INTO Foods VALUES (14, 6, 2, 'ΚΑΛΑΜΠΟΚΙ', 'SWEET CORN', 'КУКУРУЗА');
INSERT INTO Foods VALUES (14, 7, 2, 'ΒΡΩΜΗ', 'OATS', 'ОВЕС');
INSERT INTO Foods VALUES (14, 8, 1, 'ΣΙΚΑΛΗ', 'RYE', 'РОЖЬ');
INSERT INTO Foods VALUES (14, 9, 1, 'ΚΡΙΘΑΡΙ', 'BARLEY', 'ЯЧМЕНЬ');
INSERT INTO Foods VALUES (14, 10, 1, 'ΚΕΧΡΙ', 'MILLET', 'ПШЕНО');
INSERT INTO Foods VALUES (14, 11, 1, 'ΦΑΓΟΠΥΡΟ', 'BUCKWHEAT', 'ГРЕЧКА');
INSERT INTO Foods VALUES (14, 12, 1, 'ΚΙΝΟΑ', 'QUINOA', 'КИНОА');
INSERT INTO Foods VALUES (14, 13, 1, 'ΖΕΑ', 'SPELT', 'ПОЛБА');

-- 15 Legumes
INSERT INTO Foods VALUES (15, 0, 0, 'ΟΣΠΡΙΑ', 'LEGUMES', 'БОБОВЫЕ');
INSERT INTO Foods VALUES (15, 1, 2, 'ΦΑΚΕΣ', 'LENTILS', 'ЧЕЧЕВИЦА');
INSERT INTO Foods VALUES (15, 2, 2, 'ΡΕΒΥΘΙΑ', 'CHICKPEAS', 'НУТ');
INSERT INTO Foods VALUES (15, 3, 2, 'ΦΑΣΟΛΙΑ ΛΕΥΚΑ', 'WHITE BEANS', 'БЕЛАЯ ФАСОЛЬ');
INSERT INTO Foods VALUES (15, 4, 1, 'ΜΑΥΡΑ ΦΑΣΟΛΙΑ', 'BLACK BEANS', 'ЧЕРНАЯ ФАСОЛЬ');
INSERT INTO Foods VALUES (15, 5, 2, 'ΦΑΣΟΛΑΚΙΑ', 'GREEN BEANS', 'СТРУЧКОВАЯ ФАСОЛЬ');
INSERT INTO Foods VALUES (15, 6, 2, 'ΑΡΑΚΑΣ', 'GREEN PEAS', 'ЗЕЛЕНЫЙ ГОРОШЕК');
INSERT INTO Foods VALUES (15, 7, 1, 'ΚΟΥΚΙΑ', 'BROAD BEANS', 'БОБЫ');
INSERT INTO Foods VALUES (15, 8, 1, 'ΦΑΒΑ', 'SPLIT PEAS', 'ЛУЩЕНЫЙ ГОРОХ');
INSERT INTO Foods VALUES (15, 9, 2, 'ΣΟΓΙΑ', 'SOYBEANS', 'СОЯ');
INSERT INTO Foods VALUES (15, 10, 2, 'ΦΙΣΤΙΚΙΑ ΑΡΑΠΙΚΑ', 'PEANUTS', 'АРАХИС');
INSERT INTO Foods VALUES (15, 11, 1, 'ΛΟΥΠΙΝΑ', 'LUPINS', 'ЛЮПИН');

-- 16 Vegetables
INSERT INTO Foods VALUES (16, 0, 0, 'ΛΑΧΑΝΙΚΑ', 'VEGETABLES', 'ОВОЩИ');
INSERT INTO Foods VALUES (16, 1, 3, 'ΝΤΟΜΑΤΑ', 'TOMATO', 'ПОМИДОР');
INSERT INTO Foods VALUES (16, 2, 3, 'ΠΑΤΑΤΑ', 'POTATO', 'КАРТОФЕЛЬ');
INSERT INTO Foods VALUES (16, 3, 2, 'ΚΡΕΜΜΥΔΙ', 'ONION', 'РЕПЧАТЫЙ ЛУК');
INSERT INTO Foods VALUES (16, 4, 2, 'ΣΚΟΡΔΟ', 'GARLIC', 'ЧЕСНОК');
INSERT INTO Foods VALUES (16, 5, 2, 'ΚΑΡΟΤΟ', 'CARROT', 'МОРКОВЬ');
INSERT INTO Foods VALUES (16, 6, 2, 'ΛΑΧΑΝΟ', 'CABBAGE', 'КАПУСТА');
INSERT INTO Foods VALUES (16, 7, 1, 'ΣΠΑΝΑΚΙ', 'SPINACH', 'ШПИНАТ');
INSERT INTO Foods VALUES (16, 8, 1, 'ΜΕΛΙΤΖΑΝΑ', 'EGGPLANT', 'БАКЛАЖАН');
INSERT INTO Foods VALUES (16, 9, 2, 'ΚΟΛΟΚΥΘΑΚΙ', 'ZUCCHINI', 'КАБАЧОК');
INSERT INTO Foods VALUES (16, 10, 2, 'ΠΙΠΕΡΙΑ', 'BELL PEPPER', 'СЛАДКИЙ ПЕРЕЦ');
INSERT INTO Foods VALUES (16, 11, 2, 'ΑΓΓΟΥΡΙ', 'CUCUMBER', 'ОГУРЕЦ');
INSERT INTO Foods VALUES (16, 12, 1, 'ΜΠΡΟΚΟΛΟ', 'BROCCOLI', 'БРОККОЛИ');
INSERT INTO Foods VALUES (16, 13, 1, 'ΚΟΥΝΟΥΠΙΔΙ', 'CAULIFLOWER', 'ЦВЕТНАЯ КАПУСТА');
INSERT INTO Foods VALUES (16, 14, 1, 'ΜΑΡΟΥΛΙ', 'LETTUCE', 'САЛАТ ЛАТУК');
INSERT INTO Foods VALUES (16, 15, 1, 'ΣΕΛΙΝΟ', 'CELERY', 'СЕЛЬДЕРЕЙ');
INSERT INTO Foods VALUES (16, 16, 1, 'ΠΑΝΤΖΑΡΙ', 'BEETROOT', 'СВЕКЛА');
INSERT INTO Foods VALUES (16, 17, 1, 'ΠΡΑΣΟ', 'LEEK', 'ЛУК ПОРЕЙ');
INSERT INTO Foods VALUES (16, 18, 1, 'ΓΛΥΚΟΠΑΤΑΤΑ', 'SWEET POTATO', 'БАТАТ');
INSERT INTO Foods VALUES (16, 19, 1, 'ΜΑΝΙΤΑΡΙΑ', 'BUTTON MUSHROOMS', 'ШАМПИНЬОНЫ');

-- 17 Fruits
INSERT INTO Foods VALUES (17, 0, 0, 'ΦΡΟΥΤΑ', 'FRUITS', 'ФРУКТЫ');
INSERT INTO Foods VALUES (17, 1, 3, 'ΜΗΛΟ', 'APPLE', 'ЯБЛОКО');
INSERT INTO Foods VALUES (17, 2, 2, 'ΑΧΛΑΔΙ', 'PEAR', 'ГРУША');
INSERT INTO Foods VALUES (17, 3, 3, 'ΠΟΡΤΟΚΑΛΙ', 'ORANGE', 'АПЕЛЬСИН');
INSERT INTO Foods VALUES (17, 4, 2, 'ΛΕΜΟΝΙ', 'LEMON', 'ЛИМОН');
INSERT INTO Foods VALUES (17, 5, 2, 'ΜΠΑΝΑΝΑ', 'BANANA', 'БАНАН');
INSERT INTO Foods VALUES (17, 6, 2, 'ΦΡΑΟΥΛΑ', 'STRAWBERRY', 'КЛУБНИКА');
INSERT INTO Foods VALUES (17, 7, 2, 'ΣΤΑΦΥΛΙΑ', 'GRAPES', 'ВИНОГРАД');
INSERT INTO Foods VALUES (17, 8, 1, 'ΡΟΔΑΚΙΝΟ', 'PEACH', 'ПЕРСИК');
INSERT INTO Foods VALUES (17, 9, 1, 'ΚΕΡΑΣΙ', 'CHERRY', 'ВИШНЯ');
INSERT INTO Foods VALUES (17, 10, 1, 'ΣΥΚΟ', 'FIG', 'ИНЖИР');
INSERT INTO Foods VALUES (17, 11, 1, 'ΚΑΡΠΟΥΖΙ', 'WATERMELON', 'АРБУЗ');
INSERT INTO Foods VALUES (17, 12, 1, 'ΠΕΠΟΝΙ', 'MELON', 'ДЫНЯ');
INSERT INTO Foods VALUES (17, 13, 1, 'ΑΚΤΙΝΙΔΙΟ', 'KIWI', 'КИВИ');
INSERT INTO Foods VALUES (17, 14, 1, 'ΑΝΑΝΑΣ', 'PINEAPPLE', 'АНАНАС');
INSERT INTO Foods VALUES (17, 15, 1, 'ΣΤΑΦΙΔΕΣ', 'RAISINS', 'ИЗЮМ');
INSERT INTO Foods VALUES (17, 16, 1, 'ΑΒΟΚΑΝΤΟ', 'AVOCADO', 'АВОКАДО');

-- 18 Nuts and seeds
INSERT INTO Foods VALUES (18, 0, 0, 'ΞΗΡΟΙ ΚΑΡΠΟΙ ΚΑΙ ΣΠΟΡΟΙ', 'NUTS AND SEEDS', 'ОРЕХИ И СЕМЕНА');
INSERT INTO Foods VALUES (18, 1, 2, 'ΚΑΡΥΔΙΑ', 'WALNUTS', 'ГРЕЦКИЕ ОРЕХИ');
INSERT INTO Foods VALUES (18, 2, 2, 'ΑΜΥΓΔΑΛΑ', 'ALMONDS', 'МИНДАЛЬ');
INSERT INTO Foods VALUES (18, 3, 1, 'ΦΟΥΝΤΟΥΚΙΑ', 'HAZELNUTS', 'ФУНДУК');
INSERT INTO Foods VALUES (18, 4, 1, 'ΦΙΣΤΙΚΙΑ ΑΙΓΙΝΗΣ', 'PISTACHIOS', 'ФИСТАШКИ');
INSERT INTO Foods VALUES (18, 5, 1, 'ΚΑΣΙΟΥΣ', 'CASHEWS', 'КЕШЬЮ');
INSERT INTO Foods VALUES (18, 6, 2, 'ΣΟΥΣΑΜΙ', 'SESAME SEEDS', 'СЕМЕНА КУНЖУТА');
INSERT INTO Foods VALUES (18, 7, 1, 'ΤΑΧΙΝΙ', 'TAHINI', 'ТАХИНИ');
INSERT INTO Foods VALUES (18, 8, 1, 'ΗΛΙΟΣΠΟΡΟΙ', 'SUNFLOWER SEEDS', 'СЕМЕЧКИ ПОДСОЛНЕЧНИКА');
INSERT INTO Foods VALUES (18, 9, 1, 'ΚΟΛΟΚΥΘΟΣΠΟΡΟΙ', 'PUMPKIN SEEDS', 'ТЫКВЕННЫЕ СЕМЕЧКИ');
INSERT INTO Foods VALUES (18, 10, 1, 'ΚΑΣΤΑΝΑ', 'CHESTNUTS', 'КАШТАНЫ');
INSERT INTO Foods VALUES (18, 11, 1, 'ΚΟΥΚΟΥΝΑΡΙΑ', 'PINE NUTS', 'КЕДРОВЫЕ ОРЕХИ');
INSERT INTO Foods VALUES (18, 12, 1, 'ΛΙΝΑΡΟΣΠΟΡΟΣ', 'FLAXSEED', 'ЛЬНЯНОЕ СЕМЯ');

-- 19 Herbs and spices
INSERT INTO Foods VALUES (19, 0, 0, 'ΒΟΤΑΝΑ ΚΑΙ ΜΠΑΧΑΡΙΚΑ', 'HERBS AND SPICES', 'ТРАВЫ И ПРЯНОСТИ');
INSERT INTO Foods VALUES (19, 1, 2, 'ΜΑΥΡΟ ΠΙΠΕΡΙ', 'BLACK PEPPER', 'ЧЕРНЫЙ ПЕРЕЦ');
INSERT INTO Foods VALUES (19, 2, 2, 'ΚΑΝΕΛΑ', 'CINNAMON', 'КОРИЦА');
INSERT INTO Foods VALUES (19, 3, 2, 'ΡΙΓΑΝΗ', 'OREGANO', 'ОРЕГАНО');
INSERT INTO Foods VALUES (19, 4, 1, 'ΒΑΣΙΛΙΚΟΣ', 'BASIL', 'БАЗИЛИК');
INSERT INTO Foods VALUES (19, 5, 2, 'ΜΑΙΝΤΑΝΟΣ', 'PARSLEY', 'ПЕТРУШКА');
INSERT INTO Foods VALUES (19, 6, 1, 'ΑΝΗΘΟΣ', 'DILL', 'УКРОП');
INSERT INTO Foods VALUES (19, 7, 1, 'ΔΥΟΣΜΟΣ', 'MINT', 'МЯТА');
INSERT INTO Foods VALUES (19, 8, 1, 'ΔΕΝΔΡΟΛΙΒΑΝΟ', 'ROSEMARY', 'РОЗМАРИН');
INSERT INTO Foods VALUES (19, 9, 1, 'ΚΥΜΙΝΟ', 'CUMIN', 'ЗИРА');
INSERT INTO Foods VALUES (19, 10, 1, 'ΠΑΠΡΙΚΑ', 'PAPRIKA', 'ПАПРИКА');
INSERT INTO Foods VALUES (19, 11, 1, 'ΚΑΥΤΕΡΗ ΠΙΠΕΡΙΤΣΑ', 'CHILI PEPPER', 'ПЕРЕЦ ЧИЛИ');
INSERT INTO Foods VALUES (19, 12, 1, 'ΤΖΙΝΤΖΕΡ', 'GINGER', 'ИМБИРЬ');
INSERT INTO Foods VALUES (19, 13, 1, 'ΣΑΦΡΑΝ', 'SAFFRON', 'ШАФРАН');
INSERT INTO Foods VALUES (19, 14, 1, 'ΓΑΡΥΦΑΛΛΟ', 'CLOVES', 'ГВОЗДИКА');
INSERT INTO Foods VALUES (19, 15, 1, 'ΜΟΣΧΟΚΑΡΥΔΟ', 'NUTMEG', 'МУСКАТНЫЙ ОРЕХ');

-- 20 Oils and fats
INSERT INTO Foods VALUES (20, 0, 0, 'ΕΛΑΙΑ ΚΑΙ ΛΙΠΗ', 'OILS AND FATS', 'МАСЛА И ЖИРЫ');
INSERT INTO Foods VALUES (20, 1, 3, 'ΕΛΑΙΟΛΑΔΟ', 'OLIVE OIL', 'ОЛИВКОВОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 2, 2, 'ΕΛΙΕΣ', 'OLIVES', 'ОЛИВКИ');
INSERT INTO Foods VALUES (20, 3, 2, 'ΗΛΙΕΛΑΙΟ', 'SUNFLOWER OIL', 'ПОДСОЛНЕЧНОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 4, 1, 'ΚΑΛΑΜΠΟΚΕΛΑΙΟ', 'CORN OIL', 'КУКУРУЗНОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 5, 1, 'ΣΟΥΣΑΜΕΛΑΙΟ', 'SESAME OIL', 'КУНЖУТНОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 6, 1, 'ΛΑΔΙ ΚΑΡΥΔΑΣ', 'COCONUT OIL', 'КОКОСОВОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 7, 1, 'ΦΟΙΝΙΚΕΛΑΙΟ', 'PALM OIL', 'ПАЛЬМОВОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 8, 2, 'ΜΑΡΓΑΡΙΝΗ', 'MARGARINE', 'МАРГАРИН');
INSERT INTO Foods VALUES (20, 9, 1, 'ΛΑΡΔΙ', 'LARD', 'СВИНОЙ ЖИР');
INSERT INTO Foods VALUES (20, 10, 1, 'ΓΚΙ', 'GHEE', 'ТОПЛЕНОЕ МАСЛО');
INSERT INTO Foods VALUES (20, 11, 1, 'ΜΑΓΙΟΝΕΖΑ', 'MAYONNAISE', 'МАЙОНЕЗ');

-- 21 Sweets
INSERT INTO Foods VALUES (21, 0, 0, 'ΓΛΥΚΑ', 'SWEETS', 'СЛАДОСТИ');
INSERT INTO Foods VALUES (21, 1, 3, 'ΛΕΥΚΗ ΖΑΧΑΡΗ', 'WHITE SUGAR', 'БЕЛЫЙ САХАР');
INSERT INTO Foods VALUES (21, 2, 1, 'ΚΑΣΤΑΝΗ ΖΑΧΑΡΗ', 'BROWN SUGAR', 'ТРОСТНИКОВЫЙ САХАР');
INSERT INTO Foods VALUES (21, 3, 2, 'ΜΕΛΙ ΑΝΘΕΩΝ', 'HONEY', 'МЕД');
INSERT INTO Foods VALUES (21, 4, 2, 'ΜΑΥΡΗ ΣΟΚΟΛΑΤΑ', 'DARK CHOCOLATE', 'ГОРЬКИЙ ШОКОЛАД');
INSERT INTO Foods VALUES (21, 5, 2, 'ΣΟΚΟΛΑΤΑ ΓΑΛΑΚΤΟΣ', 'MILK CHOCOLATE', 'МОЛОЧНЫЙ ШОКОЛАД');
INSERT INTO Foods VALUES (21, 6, 2, 'ΠΑΓΩΤΟ', 'ICE CREAM', 'МОРОЖЕНОЕ');
INSERT INTO Foods VALUES (21, 7, 1, 'ΚΕΙΚ', 'CAKE', 'КЕКС');
INSERT INTO Foods VALUES (21, 8, 2, 'ΜΠΙΣΚΟΤΑ', 'BISCUITS', 'ПЕЧЕНЬЕ');
INSERT INTO Foods VALUES (21, 9, 1, 'ΜΑΡΜΕΛΑΔΑ', 'JAM', 'ДЖЕМ');
INSERT INTO Foods VALUES (21, 10, 1, 'ΧΑΛΒΑΣ', 'HALVA', 'ХАЛВА');
INSERT INTO Foods VALUES (21, 11, 1, 'ΚΑΚΑΟ', 'COCOA', 'КАКАО');
INSERT INTO Foods VALUES (21, 12, 1, 'ΧΑΡΟΥΠΙ', 'CAROB', 'КЭРОБ');

-- 22 Beverages
INSERT INTO Foods VALUES (22, 0, 0, 'ΡΟΦΗΜΑΤΑ', 'BEVERAGES', 'НАПИТКИ');
INSERT INTO Foods VALUES (22, 1, 3, 'ΚΑΦΕΣ', 'COFFEE', 'КОФЕ');
INSERT INTO Foods VALUES (22, 2, 2, 'ΜΑΥΡΟ ΤΣΑΙ', 'BLACK TEA', 'ЧЕРНЫЙ ЧАЙ');
INSERT INTO Foods VALUES (22, 3, 1, 'ΠΡΑΣΙΝΟ ΤΣΑΙ', 'GREEN TEA', 'ЗЕЛЕНЫЙ ЧАЙ');
INSERT INTO Foods VALUES (22, 4, 2, 'ΚΟΚΚΙΝΟ ΚΡΑΣΙ', 'RED WINE', 'КРАСНОЕ ВИНО');
INSERT INTO Foods VALUES (22, 5, 1, 'ΛΕΥΚΟ ΚΡΑΣΙ', 'WHITE WINE', 'БЕЛОЕ ВИНО');
INSERT INTO Foods VALUES (22, 6, 2, 'ΜΠΥΡΑ', 'BEER', 'ПИВО');
INSERT INTO Foods VALUES (22, 7, 1, 'ΟΥΖΟ', 'OUZO', 'УЗО');
INSERT INTO Foods VALUES (22, 8, 2, 'ΑΝΑΨΥΚΤΙΚΟ ΚΟΛΑ', 'COLA', 'КОЛА');
INSERT INTO Foods VALUES (22, 9, 2, 'ΧΥΜΟΣ ΦΡΟΥΤΩΝ', 'FRUIT JUICE', 'ФРУКТОВЫЙ СОК');
INSERT INTO Foods VALUES (22, 10, 1, 'ΜΕΤΑΛΛΙΚΟ ΝΕΡΟ', 'MINERAL WATER', 'МИНЕРАЛЬНАЯ ВОДА');
INSERT INTO Foods VALUES (22, 11, 1, 'ΡΟΦΗΜΑ ΣΟΓΙΑΣ', 'SOY DRINK', 'СОЕВОЕ МОЛОКО');

-- 23 Condiments and additives
INSERT INTO Foods VALUES (23, 0, 0, 'ΚΑΡΥΚΕΥΜΑΤΑ ΚΑΙ ΠΡΟΣΘΕΤΑ', 'CONDIMENTS AND ADDITIVES', 'ПРИПРАВЫ И ДОБАВКИ');
INSERT INTO Foods VALUES (23, 1, 3, 'ΑΛΑΤΙ', 'TABLE SALT', 'ПОВАРЕННАЯ СОЛЬ');
INSERT INTO Foods VALUES (23, 2, 2, 'ΞΥΔΙ', 'VINEGAR', 'УКСУС');
INSERT INTO Foods VALUES (23, 3, 2, 'ΜΑΓΙΑ', 'BAKER YEAST', 'ДРОЖЖИ');
INSERT INTO Foods VALUES (23, 4, 1, 'ΣΑΛΤΣΑ ΣΟΓΙΑΣ', 'SOY SAUCE', 'СОЕВЫЙ СОУС');
INSERT INTO Foods VALUES (23, 5, 1, 'ΜΟΥΣΤΑΡΔΑ', 'MUSTARD', 'ГОРЧИЦА');
INSERT INTO Foods VALUES (23, 6, 1, 'ΚΕΤΣΑΠ', 'KETCHUP', 'КЕТЧУП');
INSERT INTO Foods VALUES (23, 7, 1, 'ΓΛΟΥΤΑΜΙΝΙΚΟ ΝΑΤΡΙΟ', 'MONOSODIUM GLUTAMATE', 'ГЛУТАМАТ НАТРИЯ');
INSERT INTO Foods VALUES (23, 8, 1, 'ΖΕΛΑΤΙΝΗ', 'GELATIN', 'ЖЕЛАТИН');
INSERT INTO Foods VALUES (23, 9, 1, 'ΣΟΔΑ ΜΑΓΕΙΡΙΚΗ', 'BAKING SODA', 'ПИЩЕВАЯ СОДА');
INSERT INTO Foods VALUES (23, 10, 1, 'ΚΟΡΝ ΦΛΑΟΥΡ', 'CORNSTARCH', 'КУКУРУЗНЫЙ КРАХМАЛ');
INSERT INTO Foods VALUES (23, 11, 1, 'ΤΕΧΝΗΤΟ ΓΛΥΚΑΝΤΙΚΟ', 'ARTIFICIAL SWEETENER', 'САХАРОЗАМЕНИТЕЛЬ');

-- Each food (FoodId > 0) StWeight times, in GrpId and FoodId order, so rowids run 1, 2, 3 ...
INSERT INTO StWghtFoods (GrpId, FoodId, StWeight, GrkName, EngName, RussName)
    WITH RECURSIVE Num(n) AS (SELECT 1 UNION ALL SELECT n + 1 FROM Num WHERE n < 3)
    SELECT f.GrpId, f.FoodId, f.StWeight, f.GrkName, f.EngName, f.RussName
    FROM Foods f JOIN Num ON Num.n <= f.StWeight
    WHERE f.FoodId > 0
    ORDER BY f.GrpId, f.FoodId, Num.n;

COMMIT;
