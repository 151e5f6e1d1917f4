-- The promotion page's tables; safe to load again.
CREATE TABLE IF NOT EXISTS promotionpricegroup (
  PriceGroupID INT AUTO_INCREMENT PRIMARY KEY,
  PromotionPriceName VARCHAR(200),
  PriceFromDate DATE,
  PriceToDate DATE,
  PriceFromTime TIME,
  PriceToTime TIME,
  WeeklyString VARCHAR(50),
  MonthlyString VARCHAR(200),
  Activated TINYINT,
  AllowOtherPromo TINYINT,
  AllowOtherPromoSameLV TINYINT,
  AmountType TINYINT NOT NULL DEFAULT 0,
  StaffID INT
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS languages (
  LangID INT PRIMARY KEY,
  LangName VARCHAR(50),
  CultureName VARCHAR(20)
) DEFAULT CHARSET=utf8mb4;
INSERT IGNORE INTO languages VALUES (1, 'ไทย', 'th-TH'), (2, 'English', 'en-US');

CREATE TABLE IF NOT EXISTS property (
  PropertyID INT PRIMARY KEY,
  PropertyName VARCHAR(200)
) DEFAULT CHARSET=utf8mb4;
INSERT IGNORE INTO property VALUES (1, 'Shop');
