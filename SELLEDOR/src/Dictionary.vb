#Region " Imports "

Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Net.Mail

#End Region

''' <summary>
''' Fills TrText with the Turkish texts by fixed index. Callers read entries by number, so an index
''' is the entry's identity. Inserting, removing or reordering an assignment changes which text
''' every caller shows, so new texts belong after index 377. TrText must accept indices 0 through
''' 377 before LoadDictionary runs. LoadDictionary has no path that returns False. A failure shows
''' up only as an exception propagating to the caller. Calling it again overwrites the same entries
''' and raises another 378 events.
''' </summary>
Public Module Dictionary

#Region " Functions "

#Region " LoadDictionary "

    ''' <summary>
    ''' Loads the Dictionary.
    ''' </summary>
    ''' <returns>True on success.</returns>
    Public Function LoadDictionary() As Boolean

        ' Settings tr dictionary. 
        ' DO NOT TRANSLATE.
        TrText(00) = "Elektronik Yapay Zeka Yazılımı"
        ' Each stored entry is followed by exactly one DictionaryProgressChanged, for indices 0 to
        ' 377, so one load raises the event 378 times. A progress bar sized to 378 therefore
        ' reaches its end exactly when the last text is stored. Any added or removed entry must
        ' keep this one-assignment, one-event pairing, or the count no longer matches. Sender and
        ' e are always Nothing here, so handlers must not read them. With no handler attached,
        ' RaiseEvent does nothing, so loading also works without a loading screen. Handlers run
        ' synchronously before the next assignment. A handler that throws stops the load there,
        ' leaving every later index unset.
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 1 to 7 belong to the sign-in screen, in the order prompt, exit, create account,
        ' forgotten credentials, sign in, then two field hints. Index 1 asks for the user name and
        ' the password together. Indices 6 and 7 each name a single field, so they suit a hint
        ' beside one empty box.
        TrText(01) = "Lütfen kullanıcı adınızı ve parolanızı girin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 2 joins cancelling with leaving the program. Index 67 says only "exit the program"
        ' and 109 says only "cancel". The three are separate entries, so rewording one leaves the
        ' other two as they are.
        TrText(02) = "Vazgeç ve programdan çık"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 3 is the only entry before 8 that leads into account creation. The sign-up step
        ' texts fill 8 to 37, and the outcome messages follow at 41 to 44.
        TrText(03) = "Yeni bir kullanıcı hesabı oluştur"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 4 covers both the forgotten user name and the forgotten password in one entry. The
        ' slash between them is plain text inside the string.
        TrText(04) = "Kullanıcı adımı/parolamı unuttum"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 5 is the sign-in button. Index 107, "Kullanıcı girişi", names the same action as a
        ' title, and 45 is the heading for a failed attempt. All three are independent entries.
        TrText(05) = "Oturum aç"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The hints at 6 and 7 carry no length rule. The length limits appear only in the sign-up
        ' hints 12 and 13, so changing the allowed range leaves these two untouched.
        TrText(06) = "Lütfen kullanıcı adınızı girin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(07) = "Lütfen parolanızı girin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The sign-up step titles are not stored in step order. Step 1 is at 8, step 2 at 17, step
        ' 4 at 22 and step 3 at 29. The back and next buttons for each step sit next to their
        ' title.
        TrText(08) = "Adım 1/4: Temel Hesap Bilgileri"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Step 1 has no back-to-previous-step text. Its left button text at 9 cancels account
        ' creation altogether, and 10 moves on to step 2. Steps 2 and 3 each get a numbered back
        ' text instead, at 18 and 30.
        TrText(09) = "Hesap oluşturmaktan vazgeç ve geri dön"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(10) = "2. adıma devam et"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 11 ends with a space after the final period. The space is part of the stored
        ' string, so it counts toward the string's length and any text width measured from it.
        ' Index 42 ends the same way.
        TrText(11) = "Lütfen geçerli bir mail adresi girin. Hesap kurtarma için gereklidir. "
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The 4 to 50 character limits here and in index 13 are plain text and are not tied to any
        ' check in this module. If the limits change, both texts must be edited by hand.
        TrText(12) = "Lütfen bir kullanıcı adı seçin. Kullanıcı adı 4-50 karakter uzunluğunda olmalıdır. Oturum açmak için gereklidir."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(13) = "Lütfen bir parola belirleyin. Parola 4-50 karakter uzunluğunda olmalıdır. Oturum açmak için gereklidir."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 14 is the hint for the repeat-password field. It follows 13, the hint for the
        ' first password field, and carries no length rule of its own.
        TrText(14) = "Doğru girdiğinizden emin olmak için parolanızı lütfen tekrar girin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' This differs from index 44 only by the word "zaten". Change both when rewording the
        ' message.
        TrText(15) = "Belirttiğiniz kullanıcı adı zaten kullanımda. Lütfen başka bir kullanıcı adı belirtin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 16 is the positive answer to the same name check that 15 and 44 answer negatively.
        ' It is the only one of the three that does not ask for another name.
        TrText(16) = "Tebrikler. Seçtiğiniz kullanıcı adı kullanılabilir."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(17) = "Adım 2/4: Kişisel Bilgiler"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Each middle step names its neighbour by number: 18 returns to step 1 and 19 goes on to
        ' step 3. The digits are written into the texts, so adding or removing a step means
        ' rewriting these buttons as well as every title that reads "n/4".
        TrText(18) = "1. adıma geri dön"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(19) = "3. adıma devam et"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 20 asks for the full first and last name in one entry. Index 21 asks for a
        ' nickname and explains that rankings show it in place of the name. Menu item 58,
        ' "Sıralamalar", is the rankings entry it refers to.
        TrText(20) = "Lütfen tam adınızı ve soyadınızı girin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(21) = "Lütfen bir rumuz belirtin. Sıralamalarda isminizin yerine rumuzunuz kullanılacaktır. Dilerseniz rumuzunuz olarak isminizi de kullanabilirsiniz."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(22) = "Adım 4/4: Okul Bilgileri"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Step 4 has no next-step text. Its back text 23 points to step 3, and 24, which creates
        ' the account, takes the place a forward button holds in the other steps.
        TrText(23) = "3. adıma geri dön"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(24) = "Kullanıcı hesabını oluştur"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 25 to 28 are selection hints stored after step 4's buttons: education status,
        ' school, which of the listed options the user is, and birth date. 27 and 28 end with
        ' "seçiniz" and 25 and 26 with "seçin". Both mean "please select", and the ending is part
        ' of each text.
        TrText(25) = "Lütfen öğrenim durumunuzu seçin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(26) = "Lütfen okulunuzu seçin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(27) = "Lütfen hangisi olduğunuzu seçiniz"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(28) = "Lütfen doğum tarihinizi seçiniz"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Step 3's block is the title at 29, the back text at 30, the forward text at 31 and then
        ' four place hints. The hints run from the widest area to the narrowest: country, province
        ' or state, district, and neighbourhood or village.
        TrText(29) = "Adım 3/4: Bölge Bilgileri"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(30) = "2. adıma geri dön"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(31) = "4. adıma devam et"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The country hint tells students abroad to choose the country of their school. Hints 33
        ' to 35 repeat this rule for the smaller areas but say only "if you are a student",
        ' without "abroad".
        TrText(32) = "Lütfen ikamet ettiğiniz ülkeyi seçin. Eğer yurtdışında öğrenci iseniz okulunuzun bulunduğu ülkeyi seçin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(33) = "Lütfen ikamet ettiğiniz ili/eyaleti seçin. Eğer öğrenci iseniz okulunuzun bulunduğu ili/eyaleti seçin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(34) = "Lütfen ikamet ettiğiniz ilçeyi seçin. Eğer öğrenci iseniz okulunuzun bulunduğu ilçeyi seçin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(35) = "Lütfen ikamet ettiğiniz mahalleyi/köyü seçin. Eğer öğrenci iseniz okulunuzun bulunduğu  mahalleyi/köyü seçin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 36 and 37 ask for class level and class section. They follow the place hints in
        ' storage, and each is a single-line hint without a closing period.
        TrText(36) = "Lütfen sınıf seviyenizi seçin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(37) = "Lütfen sınıf şubenizi seçin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 38 to 40 are the generic Yes, No and OK button texts. Each is one shared entry,
        ' so a change here reaches every caller that reads these indices, not one dialog only.
        TrText(38) = "Evet"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(39) = "Hayır"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(40) = "Tamam"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Account creation outcomes come as a title and a body, with 41 and 42 for success. The
        ' failure title 43 is followed by 44, the name-in-use text.
        TrText(41) = "Kullanıcı hesabı başarıyla oluşturuldu"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The 24-hour activation window and the contact details in this text are literals. They do
        ' not follow any setting, so they change only here. vbCrLf separates the paragraphs.
        TrText(42) = "Tebrikler" & vbCrLf & _
                     "Kullanıcı heabınız başarıyla oluşturuldu. Eğer halihazırda bir lisansınız var ise sistem otomatik olarak 24 saat içerisinde hesabınızı aktifleştirecektir. Bu süre içerisinde programdaki «TANITIM MODU» uyarısını dikkate almayınız. Eğer satın almış olduğunuz bir lisansınız olduğu ve 24 saat geçtiği halde yazılımda «TANITIM MODU» uyarısı görüyorsanız lütfen 0-555-000 0 000 numaralı whatsapp 7/24 destek hattımızdan bizimle iletişime geçiniz." & vbCrLf & _
                     "Eğer bir lisansınız yok ise programı deneme amacı ile kullanabilir ve seviye tespit sonrası 1 ders tamamlayabilirsiniz." & vbCrLf & _
                     "Ürünümüzü tercih ettiğiniz için teşekkür ederiz. "
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 43 is the failure counterpart of 41. Like 41, it is a short line without a closing
        ' period, in title form.
        TrText(43) = "Kullanıcı hesabı oluşturulamadı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(44) = "Belirttiğiniz kullanıcı adı kullanımda. Lütfen başka bir kullanıcı adı belirtin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Failed sign-in uses the same title and body shape: 45 is the short heading and 46 the
        ' three-line explanation. The too-many-attempts pair follows at 47 and 48.
        TrText(45) = "Oturum açma girişimi başarısız"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The second line repeats index 108 word for word, so edit both together. The third line
        ' quotes the button text of index 4 inside «». If index 4 is renamed, this text must
        ' change with it.
        TrText(46) = "Kullanıcı adı veya parola doğru değil." & vbCrLf & _
                     "Kullanıcı adınız ve parolanız BÜYÜK ve küçük harflere dUyArLıDıR." & vbCrLf & _
                     "Eğer kullanıcı adınızı veya parolanızı unuttu iseniz lütfen «Kullanıcı adımı/parolamı unuttum» butonuna tıklayın."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 47 heads the lockout message. Its body 48 needs a wait time in {0}. With {0} set
        ' to "5 dakika", built from a count and unit 50, the middle line of 48 reads "Tekrar
        ' oturum açmayı denemek için 5 dakika beklemelisiniz."
        TrText(47) = "Çok fazla sayıda oturum açma girişimi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The {0} is filled by the caller with a wait time. If the text goes through
        ' String.Format, any literal brace added here must be doubled ({{ or }}), or formatting
        ' throws a FormatException. The same holds for every entry that contains {0}.
        TrText(48) = "İzin verilen sayıdan daha fazla sayıda başarısız oturum açma girişiminde bulundunuz." & vbCrLf & _
                     "Tekrar oturum açmayı denemek için {0} beklemelisiniz." & vbCrLf & _
                     "Eğer bu süre çok fazla ise, sorunu halledebilmek için bizimle irtibata geçebilirsiniz."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The time units are stored as day, minute, hour, second at 49, 50, 51, 52. This is not
        ' size order, so pick a unit by its own index, not by an offset from 49.
        TrText(49) = "gün"
        ' Each unit word has no number and no plural ending. Turkish nouns stay singular after a
        ' numeral, so one entry serves every count: "1 saat" and "3 saat" both use the text at 51.
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(50) = "dakika"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(51) = "saat"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(52) = "saniye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 53 to 69 are the main menu texts: level assessment, stages, exercises, games,
        ' achievements, rankings, survey, friends, dictionary, profile, store, support and crew.
        ' Then come sign out, exit, buy a licence and activate a licence.
        TrText(53) = "Seviye tespiti"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(54) = "Aşamalar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(55) = "Alıştırmalar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(56) = "Oyunlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(57) = "Başarılar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(58) = "Sıralamalar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(59) = "Anket"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(60) = "Arkadaşlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(61) = "Sözlük"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(62) = "Profilim"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(63) = "Mağaza"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(64) = "Destek"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(65) = "Tayfa"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Signing out at 66 and leaving the program at 67 are separate actions with separate
        ' texts. 67 also differs from 2, which adds "cancel", and from 365, a bare "exit" noun.
        TrText(66) = "Oturumu kapat"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(67) = "Programdan çık"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 68 and 69 are the two licence actions, buying and activating. Index 42 is the
        ' text that tells users without a licence about using the program as a trial.
        TrText(68) = "Bir lisans satın al"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(69) = "Bir lisansı etkinleştir"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 70 to 72 are count labels in the order letters, syllables, words, and each ends
        ' with a colon. The speed units at 83 to 85 keep the same order, so 70 pairs with 83, 71
        ' with 84 and 72 with 85.
        TrText(70) = "Harf sayısı:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(71) = "Hece sayısı:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(72) = "Kelime sayısı:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 73 and 74 report earlier readings of a story, while 119 and 120 number the
        ' current reading. For a story read twice before, 74 with {0} = 2 reads "Bu hikayeyi daha
        ' önce 2 kere okudunuz", and 120 for this third reading, with {0} = 3, reads "Bu hikayeyi
        ' 3. defa okudunuz."
        TrText(73) = "Daha önce bu hikayeyi hiç okumadınız."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' With {0} = 3 this reads "Bu hikayeyi daha önce 3 kere okudunuz". Index 73 covers the
        ' never-read case, where this form would read "0 kere".
        TrText(74) = "Bu hikayeyi daha önce {0} kere okudunuz"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 75 names the standard set of stories. Index 76 is a bare label with a colon, and
        ' the theme name shown after it is not part of this entry.
        TrText(75) = "Standart hikayeler"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(76) = "Tema:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 77 names the keys that start and end reading (Enter, Space, any mouse button) and
        ' Esc to leave, all as plain text. It quotes the answer choices in lower case as «doğru»
        ' and «yanlış». The capitalised button labels are the separate entries 78 and 79, so
        ' changing a button does not change the quoted words.
        TrText(77) = "Hikayeyi hızlı okumaya çalışmayın, bunun yerine anlayarak okumaya çalışın. İçinizden, sessiz okuyun, okurken dudaklarınızı kıpırdatmayın. Okumanız bittikten sonra size hikaye ile ilgili önermeler gösterilecek. Bu önermelerin hikayeye göre doğru olup olmadığını, önermenin karşısında bulunan «doğru» veya «yanlış» seçeneklerinden birisini seçerek belirleyin. Okuduğunuzu ne oranda anladığınız bu seçeneklerinize göre belirlenecektir." & vbCrLf & _
                     "Okumaya başlamak veya okumayı bitirmek için «Enter» veya «Boşluk» tuşuna basın veya farenizin herhangi bir tuşuna tıklayın." & vbCrLf & _
                     "Okuma yapmadan çıkmak için «esc» tuşuna basın."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(78) = "Doğru"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(79) = "Yanlış"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 80 is the instruction above the true or false list. 81, "Devam et", is a button
        ' label for a click, whereas 96 asks for any key instead.
        TrText(80) = "Şu önermeleri gözden geçirin ve parçaya göre doğru mu yanlış mı olduğuna karar verin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(81) = "Devam et"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Turkish writes the percent sign before the number. With {0} = 75 this reads "% 75".
        TrText(82) = "% {0}"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Each speed unit goes with a value shown beside it. With a value of 250 and index 83, the
        ' pair reads "250 harf / dakika". The spaces around the slash are part of the text.
        TrText(83) = "harf / dakika"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(84) = "hece / dakika"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(85) = "kelime / dakika"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' With {0} = 250 this reads "Hedef 250 idi".
        TrText(86) = "Hedef {0} idi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 87 is the lower-case "anlama". 123 is the upper-case "ANLAMA", paired with 122
        ' "OKUMA". They are separate entries, so changing one casing leaves the other as it is.
        TrText(87) = "anlama"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The 50% is written into the text and is not linked to any threshold in this module.
        TrText(88) = "en az %50 olmalı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 89 asks the user to try again. It sits right after the 50% rule at 88, and neither
        ' entry has a {0} slot.
        TrText(89) = "Lütfen tekrar deneyin"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The rating words at 90 to 95 run from weakest to best. Reordering them changes which
        ' word each index points to.
        TrText(90) = "Zayıf"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' With six ratings, a rank r from 0 to 5 maps to index 90 + r. For example, r = 0 gives 90
        ' "Zayıf" and r = 5 gives 95 "Mükemmel". No other entry lies between them, so the mapping
        ' holds only while all six stay contiguous.
        TrText(91) = "Yeterince iyi değil"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(92) = "İdare eder"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(93) = "İyi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(94) = "Çok iyi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(95) = "Mükemmel"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 96 asks for any key. The longer texts 98, 106, 324 and 368 carry their own
        ' press-a-key sentence inside the string, separate from this entry.
        TrText(96) = "Devam etmek için herhangi bir tuşa basın"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The ® signs here, and the Turkish letters throughout (ı, ş, ğ, İ), need this file saved
        ' in an encoding that keeps them, such as UTF-8. Otherwise the compiled strings come out
        ' changed.
        TrText(97) = "Bribetro® SELLEDOR®"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 98 is the instruction before the counting exercise and 99 the question after it.
        ' Both open with a question about the object shown above, but the wording differs: 98 asks
        ' how many there are, 99 how many the user counted.
        TrText(98) = "Yukarıdaki nesneden kaç tane var?" & vbCrLf & _
                     "Şimdi size bazı nesneler göstereceğiz. Bu nesneleri başınızı hareket ettirmeden, sadece gözleriniz ile takip edin. Yukarıda gösterilen nesne çıktıkça sayın. Süre tamamlandığında size sorulan soruya cevap verin." & vbCrLf & _
                     "Eğer nesneler takip edemeyeceğiniz kadar hızlı geliyor ise en son yapığınız okumada gerçek okuma hızınız ile okumamış olabilirsiniz. Bu durumda en son tamamladığınız okuma etkinliğini tekrar yapın veya tekrar seviye tespiti yapın." & vbCrLf & _
                     "Devam etmek için bir tuşa basın."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(99) = "Yukarıdaki nesneden kaç tane saydınız?" & vbCrLf & _
                     "Alıştırma boyunca gösterilen nesnelerden kaç tanesi yukarıdaki nesne ile aynıydı?" & vbCrLf & _
                     "Aşağıdaki seçeneklerden doğru olanını seçin."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 100 to 105 are short labels: duration, total, object, different, the millisecond
        ' unit and speed. The millisecond word at 104 is stored apart from the other time units at
        ' 49 to 52. "Nesne" here is the singular, and the plural "Nesneler" is a separate entry at
        ' 341.
        TrText(100) = "Süre"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(101) = "Toplam"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(102) = "Nesne"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(103) = "Farklı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(104) = "milisaniye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(105) = "Hız"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 106 describes a reading mode where the words shown are to be read at a single
        ' glance, followed by the same true or false check as 77. Like 98, it ends with its own
        ' key prompt.
        TrText(106) = "Size gösterilen kelimeleri tek seferde okumaya ve anlatılan hikayeyi anlamaya çalışın." & vbCrLf & _
                      "Okuma işlemi bittiğinde size sunulacak önermelerin doğru olup olmadığına karar verin." & vbCrLf & _
                      "Başlamak için bir tuşa basın."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 107 is the sign-in title. 108 is the stand-alone case-sensitivity line. Its mixed
        ' casing "dUyArLıDıR" is part of the string and shows as written, and converting it to one
        ' case would lose that.
        TrText(107) = "Kullanıcı girişi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(108) = "Kullanıcı adınız ve parolanız BÜYÜK ve küçük harflere dUyArLıDıR."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 109 is a bare cancel, 110 the visit-web-site text, and 111 the main menu. None of
        ' the three contains a web address.
        TrText(109) = "Vazgeç"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(110) = "Web sitesini ziyaret et"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(111) = "Ana menü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 112 explains the level assessment named at 53 and tells users to repeat it when
        ' stages or exercises feel hard. 53, 54 and 55 are the menu names of those three parts.
        TrText(112) = "Seviye tespiti, mevcut anlayarak okuma hızınızı ölçmek ve yazılımın içeriğini seviyenize göre ayarlamak amacı ile yapılır." & vbCrLf & _
                      "Seviye tespiti esnasında size gösterilen metni içinizden okuyunuz. Metni doğal okuma hızınız ile anlayarak okumanız önemlidir. Eğer  seviye tespitini tamamladıktan sonra aşamalarda veya alıştırmalarda zorlanırsanız seviye tespitini tekrar yapmalısınız. Böylece sistem tüm içeriği yeni seviyenize göre tekrar belirleyecektir."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 114 is the form for when no target exists. With {0} = 12 this reads "Hedef: 12
        ' saniye".
        TrText(113) = "Hedef: {0} saniye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(114) = "Hedef: -"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 115 to 118 are table texts: row number, statement, show results and evaluation.
        ' 117 is stored in upper case, so it shows in capitals without any case conversion.
        TrText(115) = "No"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(116) = "Önerme"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(117) = "SONUÇLARI GÖSTER"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(118) = "Değerlendirme"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(119) = "Bu hikayeyi ilk defa okudunuz."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' {0} is an ordinal, so "." follows it. With {0} = 2 this reads "Bu hikayeyi 2. defa
        ' okudunuz." Index 119 covers the first reading.
        TrText(120) = "Bu hikayeyi {0}. defa okudunuz."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' There are four target texts: 86 "Hedef {0} idi", 113 with seconds, 114 when none exists,
        ' and this bare label 121. Only 86 and 113 take a {0} value. 114 and 121 are shown exactly
        ' as stored.
        TrText(121) = "Hedef:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 122 and 123 are the two upper-case headings for reading and comprehension,
        ' stored next to each other in that order.
        TrText(122) = "OKUMA"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(123) = "ANLAMA"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 124 to 297 hold 174 entries: 143 sub-stage labels, 28 stage rewards ("Etap
        ' ödülü") and 3 "Kur ödülü" rewards. The rewards at 149, 189 and 238 follow stages 7, 14
        ' and 21. Sub-stages per stage grow from 1 (stage 1) to 8 (stages 26 to 28). Storage order
        ' does not follow the sub-stage number: 133 holds "Etap 4-3" and 134 holds "Etap 4-2".
        ' Read each label by its index, not by counting from the start of its stage.
        TrText(124) = "Etap 1-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' A stage reward is stored right after the last sub-stage of its stage. Its label puts the
        ' stage number first with an ordinal dot, so stage 1's reward is "1. Etap ödülü".
        TrText(125) = "1. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(126) = "Etap 2-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(127) = "Etap 2-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(128) = "2. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' From stage 2 on, each stage stores sub-stage 1 first, then 3 upward, and sub-stage 2
        ' last before the reward. For a stage starting at index s with n sub-stages, sub-stage k
        ' (k of 3 or more) sits at s + k - 2 and sub-stage 2 at s + n - 1. Stage 11 starts at 165
        ' with 5 sub-stages, so 11-4 is at 167 and 11-2 at 169.
        TrText(129) = "Etap 3-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(130) = "Etap 3-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(131) = "3. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stage 4 is the first with three sub-stages, so it is the first where the stored order
        ' (4-1, 4-3, 4-2) differs from number order. Stages 4 to 6 each have three.
        TrText(132) = "Etap 4-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(133) = "Etap 4-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(134) = "Etap 4-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(135) = "4. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(136) = "Etap 5-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(137) = "Etap 5-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(138) = "Etap 5-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(139) = "5. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(140) = "Etap 6-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(141) = "Etap 6-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(142) = "Etap 6-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(143) = "6. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stages 7 to 10 have four sub-stages each. Stage 7 closes the first group of seven
        ' stages: its reward at 148 is followed by the first "Kur ödülü" at 149, and stage 8
        ' begins at 150.
        TrText(144) = "Etap 7-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(145) = "Etap 7-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(146) = "Etap 7-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(147) = "Etap 7-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(148) = "7. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(149) = "1. Kur ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(150) = "Etap 8-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(151) = "Etap 8-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(152) = "Etap 8-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(153) = "Etap 8-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(154) = "8. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(155) = "Etap 9-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(156) = "Etap 9-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(157) = "Etap 9-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(158) = "Etap 9-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(159) = "9. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(160) = "Etap 10-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(161) = "Etap 10-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(162) = "Etap 10-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(163) = "Etap 10-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(164) = "10. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stages 11 to 15 have five sub-stages each. With s = 165 and n = 5, the reward of stage
        ' 11 lands at s + n = 170.
        TrText(165) = "Etap 11-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(166) = "Etap 11-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(167) = "Etap 11-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(168) = "Etap 11-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(169) = "Etap 11-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(170) = "11. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(171) = "Etap 12-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(172) = "Etap 12-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(173) = "Etap 12-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(174) = "Etap 12-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(175) = "Etap 12-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(176) = "12. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(177) = "Etap 13-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(178) = "Etap 13-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(179) = "Etap 13-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(180) = "Etap 13-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(181) = "Etap 13-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(182) = "13. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(183) = "Etap 14-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(184) = "Etap 14-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(185) = "Etap 14-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(186) = "Etap 14-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(187) = "Etap 14-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(188) = "14. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The second "Kur ödülü" comes after stage 14's reward at 188. It closes stages 8 to 14,
        ' seven stages as in the first group.
        TrText(189) = "2. Kur ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(190) = "Etap 15-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(191) = "Etap 15-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(192) = "Etap 15-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(193) = "Etap 15-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(194) = "Etap 15-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(195) = "15. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(196) = "Etap 16-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(197) = "Etap 16-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(198) = "Etap 16-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(199) = "Etap 16-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stages 16 to 21 have six sub-stages each. 16-6 at 200 is the first sixth sub-stage in
        ' the block.
        TrText(200) = "Etap 16-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(201) = "Etap 16-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(202) = "16. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(203) = "Etap 17-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(204) = "Etap 17-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(205) = "Etap 17-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(206) = "Etap 17-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(207) = "Etap 17-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(208) = "Etap 17-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(209) = "17. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(210) = "Etap 18-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(211) = "Etap 18-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(212) = "Etap 18-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(213) = "Etap 18-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(214) = "Etap 18-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(215) = "Etap 18-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(216) = "18. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(217) = "Etap 19-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(218) = "Etap 19-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(219) = "Etap 19-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(220) = "Etap 19-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(221) = "Etap 19-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(222) = "Etap 19-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(223) = "19. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(224) = "Etap 20-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(225) = "Etap 20-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(226) = "Etap 20-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(227) = "Etap 20-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(228) = "Etap 20-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(229) = "Etap 20-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(230) = "20. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(231) = "Etap 21-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(232) = "Etap 21-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(233) = "Etap 21-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(234) = "Etap 21-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(235) = "Etap 21-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(236) = "Etap 21-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(237) = "21. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The third "Kur ödülü" closes stages 15 to 21. Stages 22 to 28 form a fourth run of
        ' seven, but no "Kur ödülü" follows stage 28's reward. The next entry, 298, is
        ' "Mezuniyet".
        TrText(238) = "3. Kur ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(239) = "Etap 22-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(240) = "Etap 22-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(241) = "Etap 22-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(242) = "Etap 22-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(243) = "Etap 22-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stages 22 to 25 have seven sub-stages each. For stage 22, s = 239 and n = 7, so 22-7 is
        ' at 239 + 7 - 2 = 244 and 22-2 at 245.
        TrText(244) = "Etap 22-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(245) = "Etap 22-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(246) = "22. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(247) = "Etap 23-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(248) = "Etap 23-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(249) = "Etap 23-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(250) = "Etap 23-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(251) = "Etap 23-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(252) = "Etap 23-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(253) = "Etap 23-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(254) = "23. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(255) = "Etap 24-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(256) = "Etap 24-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(257) = "Etap 24-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(258) = "Etap 24-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(259) = "Etap 24-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(260) = "Etap 24-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(261) = "Etap 24-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(262) = "24. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(263) = "Etap 25-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(264) = "Etap 25-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(265) = "Etap 25-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(266) = "Etap 25-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(267) = "Etap 25-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(268) = "Etap 25-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(269) = "Etap 25-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(270) = "25. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(271) = "Etap 26-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(272) = "Etap 26-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(273) = "Etap 26-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(274) = "Etap 26-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(275) = "Etap 26-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(276) = "Etap 26-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stages 26 to 28 have eight sub-stages, the most of any stage. 26-8 at 277 is stored
        ' before 26-2 at 278.
        TrText(277) = "Etap 26-8"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(278) = "Etap 26-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(279) = "26. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(280) = "Etap 27-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(281) = "Etap 27-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(282) = "Etap 27-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(283) = "Etap 27-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(284) = "Etap 27-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(285) = "Etap 27-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(286) = "Etap 27-8"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(287) = "Etap 27-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(288) = "27. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(289) = "Etap 28-1"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(290) = "Etap 28-3"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(291) = "Etap 28-4"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(292) = "Etap 28-5"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(293) = "Etap 28-6"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(294) = "Etap 28-7"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(295) = "Etap 28-8"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(296) = "Etap 28-2"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Stage 28's reward at 297 is the last entry of the stage block. The block spans 297 - 124
        ' + 1 = 174 indices, so every stage or reward label lies between 124 and 297 inclusive.
        TrText(297) = "28. Etap ödülü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 298 stands alone between the last stage reward and the exercise names. It carries
        ' no stage number.
        TrText(298) = "Mezuniyet"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' 299 to 302 name the eye-muscle exercises and 303 to 306 the eye-jump exercises. 307 and
        ' 308 are the general titles of the two groups.
        TrText(299) = "Sol - Sağ Göz Kasları Çalıştırma Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(300) = "Yukarı - Aşağı Göz Kasları Çalıştırma Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(301) = "Köşeden Köşeye Göz Kasları Çalıştırma Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(302) = "Rastgele Noktalar Göz Kasları Çalıştırma Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The exercise names put the direction first and the exercise type last. 299 to 302 end
        ' with the muscle-exercise wording titled at 308, and 303 to 306 with the jump-exercise
        ' wording titled at 307. So the two group titles are stored in the opposite order to their
        ' groups.
        TrText(303) = "Soldan Sağa Tek Sıra Göz Sıçrama Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(304) = "Yukarıdan Aşağıya Tek Sıra Göz Sıçrama Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(305) = "Soldan Sağa Çift Sıra Göz Sıçrama Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(306) = "Yukarıdan Aşağıya Çift Sıra Göz Sıçrama Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 307 and 308 repeat the final words of the names above them. Renaming an exercise
        ' type therefore means changing its group title and each of its four names.
        TrText(307) = "Göz Sıçrama Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(308) = "Göz Kasları Çalıştırma Egzersizi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 309 "Aşama" is the singular of menu item 54 "Aşamalar". They are separate entries.
        TrText(309) = "Aşama"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' {0} is a number of seconds. With {0} = 30 this reads "Süre: 30 saniye".
        TrText(310) = "Süre: {0} saniye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 311 ends with a colon, for a difficulty value placed after it. 312 to 317 are
        ' short result labels: timing, successful jump, errors, wrong answer, tracking and focus.
        TrText(311) = "Zorluk:"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(312) = "Zamanlama"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(313) = "Başarılı sıçrama"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(314) = "Hatalar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(315) = "Yanlış cevap"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(316) = "Takip"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(317) = "Odaklanma"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 318 to 321 are the game-menu buttons: start, goal of the game, champions list
        ' and quit. The four games after them each have a name, a how-to-play title and a rules
        ' text, at 322–324, 366–368, 371–373 and 375–377.
        TrText(318) = "Oynamaya Başla"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(319) = "Oyunun Amacı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(320) = "Şampiyonlar Listesi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(321) = "Oyundan Çık"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(322) = "Nesne Bulmaca"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Each how-to-play title repeats the game name before it and adds "Oyunu Nasıl Oynanır".
        ' Renaming a game therefore means editing both its name entry and this title. 367, 372 and
        ' 376 follow the same form.
        TrText(323) = "Nesne Bulmaca Oyunu Nasıl Oynanır"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The 384 correct clicks and the roughly 21 minutes are spelled out in words as plain
        ' text. They are not read from the game, so they change only here, and a search for digits
        ' will not find them.
        TrText(324) = "Ekranın sol tarafında size gösterilen nesneyi, grup halinde gösterilen nesneler içerisinden en kısa sürede bulun ve üzerine tıklayın. Ne kadar kısa sürede tıklarsanız o kadar yüksek puan alırsınız. Yanlış nesneye tıklarsanız puan ve bir can kaybedersiniz. Tüm canlarınızı kaybettiğinizde veya onuncu seviyeyi tamamladığınızda oyun biter." & vbCrLf & _
                      "Oyun esnasında çok kısa aralıklarla peşpeşe doğru nesneleri tıklarsanız «Kombo» moduna geçer ve daha yüksek puan almaya başlarsınız. Kombo modundayken yanlış nesneye tıklarsanız kombo iptal olur ve o kombodaki kazandığınız puanlar silinir." & vbCrLf & _
                      "Onuncu seviyeyi tamamlamak için toplam üçyüzseksendört doğru nesne tıklamanız gerekir. Bu da ortalama konsantrasyona ve odaklanma süresine sahip birisi için yaklaşık yirmibir dakika sürer. Oyunu ilk defa oynuyorsanız bir sonraki ders aşamasının açılabilmesi için onuncu seviyeyi tamamlamanız gerekmektedir." & vbCrLf & _
                      "Devam etmek için bir tuşa basınız."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 325 is the lower-case unit word "puan", for a value placed before it. 326 "+1 Can"
        ' holds its sign and number as literal text, not a {0} slot, so it always reads plus one
        ' life.
        TrText(325) = "puan"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(326) = "+1 Can"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 327 to 334 are the score breakdown rows: game, attention, focus and time scores,
        ' then lives and combos, a completion bonus and the total. Only the lives and combos rows
        ' take a count in {0}.
        TrText(327) = "Oyun puanı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(328) = "Dikkat puanı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(329) = "Odaklanma puanı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(330) = "Süre puanı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The dot in 10.000 is the Turkish thousands separator and is literal text, not culture
        ' formatting. With {0} = 3 this reads "Canlar (3×10.000)", meaning 3 × 10 000 points. The
        ' × is the multiplication sign, not the letter x. Index 332 follows the same form for
        ' combos.
        TrText(331) = "Canlar ({0}×10.000)"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(332) = "Kombolar ({0}×10.000)"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(333) = "Tamamlama bonusu"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(334) = "Toplam puan"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 335 to 341 are statistics headings and rows: game statistics, level and time,
        ' target level, reached level, game time, completion and objects. 337 and 338 form a pair,
        ' target against reached.
        TrText(335) = "Oyun istatistikleri"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(336) = "Seviye ve süre"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(337) = "Hedef seviye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(338) = "Ulaşılan seviye"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(339) = "Oyun süresi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(340) = "Tamamlanma"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(341) = "Nesneler"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Same text as index 101, but a separate entry. Changing one does not change the other.
        TrText(342) = "Toplam"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 343 and 344 count asked objects and mistakes. 345 heads the life rows 346 to
        ' 349: at start, gained, lost and remaining. "Canlar" here has no slot, unlike 331.
        TrText(343) = "Sorulan"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(344) = "Yanlışlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(345) = "Canlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(346) = "Başlangıçta"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(347) = "Kazanılan canlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(348) = "Kaybedilen canlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(349) = "Kalan canlar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 350 to 353 are the find-time block: heading, best, worst and average. 354 heads
        ' the find-score block. The legends at 363, 370 and 374 spell their own time and score
        ' items inside their strings and do not read these entries.
        TrText(350) = "Bulma süreleri"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(351) = "En iyi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(352) = "En kötü"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(353) = "Ortalama"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(354) = "Bulma puanları"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Index 355 heads the combo rows 356 to 359: successful, longest, shortest and failed. It
        ' is the plain "Kombolar", separate from 332, which carries a {0}×10.000 slot.
        TrText(355) = "Kombolar"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(356) = "Başarılı"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(357) = "En uzun"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(358) = "En kısa"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(359) = "Başarısız"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 360 and 361 title the two charts, score and find times. 362 titles the player
        ' rankings, a separate entry from menu item 58 and from the champions list at 320.
        TrText(360) = "Puan grafiği"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(361) = "Bulma süreleri grafiği"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(362) = "Oyuncu sıralamaları"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Help legend for the object-finding game. The leading space on items 1 to 9 and on " F1"
        ' lines them up with the two-digit items and "ESC" under a fixed-width font. The lone " "
        ' first and last lines pad the text top and bottom. vbCrLf & vbCrLf leaves an empty line
        ' between sections.
        TrText(363) = " " & vbCrLf & _
                      "Açıklamalar:" & vbCrLf & _
                      " 1. Bulunacak nesne" & vbCrLf & _
                      " 2. Oyun alanı" & vbCrLf & _
                      " 3. Hatalı tıklamalar" & vbCrLf & _
                      " 4. Şimdiki seviye" & vbCrLf & _
                      " 5. Bulunan/toplam nesneler" & vbCrLf & _
                      " 6. Oyun ilerlemesi" & vbCrLf & _
                      " 7. Seviye ilerlemesi" & vbCrLf & _
                      " 8. Canlar" & vbCrLf & _
                      " 9. Oyun puanı" & vbCrLf & _
                      "10. En yüksek bulma puanı" & vbCrLf & _
                      "11. Ortalama bulma puanı" & vbCrLf & _
                      "12. En son bulma puan" & vbCrLf & _
                      "13. Oyun zaman sayacı" & vbCrLf & _
                      "14. En kötü bulma süresi" & vbCrLf & _
                      "15. En iyi bulma süresi" & vbCrLf & _
                      "16. Ortalama bulma süresi" & vbCrLf & _
                      "17. En son süre" & vbCrLf & _
                      "18. Kombo geri sayacı" & vbCrLf & _
                      "19. Hatalı kombolar" & vbCrLf & _
                      "20. En uzun kombo" & vbCrLf & _
                      "21. En son kombo" & vbCrLf & _
                      "22. Şimdiki kombo" & vbCrLf & vbCrLf & _
                      "Oyun sırasında:" & vbCrLf & _
                      " F1: Bu ekran" & vbCrLf & _
                      "ESC: Oyundan çıkış" & vbCrLf & vbCrLf & _
                      "Geri dönmek için bir tuşa basın" & vbCrLf & _
                      " "
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Indices 364 and 365 are short help and exit labels. 365 "Çıkış" is a noun, unlike the
        ' action "Oyundan Çık" at 321. The legends write their own "ESC: Oyundan çıkış" line
        ' inside the string.
        TrText(364) = "Yardım"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(365) = "Çıkış"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(366) = "Nesne Eşleştirme"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(367) = "Nesne Eşleştirme Oyunu Nasıl Oynanır"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The matching game's rules describe a lost point and life only when the second card
        ' opened has been opened before. A first-time miss costs nothing. This rule exists here
        ' only as wording.
        TrText(368) = "Ekranda kapalı olan kartların her birinin arkasında birer nesne vardır. Bir karta tıkladığınız zaman o kart açılır. Diğer kartlar içerisinden aynı nesneye sahip olan diğer kartı bulmalısınız. Eğer bulursanız bulduğunuz kartlar kaybolur ve puan kazanırsınız." & vbCrLf & _
                      "Eğer açtığınız kartları ilk defa açtıysanız ve bulamadıysanız puan kaybetmezsiniz, ancak eğer ikinci açtığınız kartı daha önce de açtıysanız puan ve bir can kaybedersiniz." & vbCrLf & _
                      "Tüm canlarınızı kaybettiğinizde veya tüm seviyeleri tamamladığınızda oyun sona erer." & vbCrLf & _
                      "Devam etmek için bir tuşa basınız."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(369) = "Kmb bitir"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Same legend as 363, with added sub-items A and B under item 2, item 23, and the matching
        ' F5 line. When editing the shared lines, keep 363, 370 and 374 in step.
        TrText(370) = " " & vbCrLf & _
                      "Açıklamalar:" & vbCrLf & _
                      " 1. Açılan kart" & vbCrLf & _
                      " 2. Oyun alanı" & vbCrLf & _
                      "    A. Hiç açılmamış kart" & vbCrLf & _
                      vbTab & "B. En az bir kere açılmış kart" & vbCrLf & _
                      " 3. Hatalı tıklamalar" & vbCrLf & _
                      " 4. Şimdiki seviye" & vbCrLf & _
                      " 5. Bulunan/toplam nesneler" & vbCrLf & _
                      " 6. Oyun ilerlemesi" & vbCrLf & _
                      " 7. Seviye ilerlemesi" & vbCrLf & _
                      " 8. Canlar" & vbCrLf & _
                      " 9. Oyun puanı" & vbCrLf & _
                      "10. En yüksek bulma puanı" & vbCrLf & _
                      "11. Ortalama bulma puanı" & vbCrLf & _
                      "12. En son bulma puan" & vbCrLf & _
                      "13. Oyun zaman sayacı" & vbCrLf & _
                      "14. En kötü bulma süresi" & vbCrLf & _
                      "15. En iyi bulma süresi" & vbCrLf & _
                      "16. Ortalama bulma süresi" & vbCrLf & _
                      "17. En son süre" & vbCrLf & _
                      "18. Kombo geri sayacı" & vbCrLf & _
                      "19. Hatalı kombolar" & vbCrLf & _
                      "20. En uzun kombo" & vbCrLf & _
                      "21. En son kombo" & vbCrLf & _
                      "22. Şimdiki kombo" & vbCrLf & _
                      "23. Komboyu kaydet ve sıfırla" & vbCrLf & vbCrLf & _
                      "Oyun sırasında:" & vbCrLf & _
                      " F1: Bu ekran" & vbCrLf & _
                      " F5: Komboyu kaydet ve sıfırla" & vbCrLf & _
                      "ESC: Oyundan çıkış" & vbCrLf & vbCrLf & _
                      "Geri dönmek için bir tuşa basın" & vbCrLf & _
                      " "
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The number-catching game's texts run from 371 to 374: name, how-to-play title, rules and
        ' legend. Its rules text 373 has no closing press-a-key line, unlike 324 and 368.
        TrText(371) = "Sayı Yakalamaca"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(372) = "Sayı Yakalamaca Oyunu Nasıl Oynanır"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The level 10 end and the level 6 requirement are literal text. They are not linked to
        ' the game's own rules.
        TrText(373) = "Ekranda hareket halindeki sayılardan en küçük olanına tıklayarak yok edin. Ne kadar kısa sürede doğru sayıya tıklarsanız o kadar yüksek puan alırsınız. Yanlış sayıya tıklarsanız puan ve bir can kaybedersiniz." & vbCrLf & _
                      "Tüm canlarınızı kaybettiğinizde veya 10. seviyeyi tamamladığınızda oyun sona erer. Oyuna ders programından yönlendirildiyseniz, bir sonraki ders aşamasının açılabilmesi için en az 6. seviyeye gelmeniz gereklidir."
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' Same legend as 363 except for item 1. Edit the shared lines in all three legends
        ' together.
        TrText(374) = " " & vbCrLf & _
                      "Açıklamalar:" & vbCrLf & _
                      " 1. Bulunacak en küçük sayı" & vbCrLf & _
                      " 2. Oyun alanı" & vbCrLf & _
                      " 3. Hatalı tıklamalar" & vbCrLf & _
                      " 4. Şimdiki seviye" & vbCrLf & _
                      " 5. Bulunan/toplam nesneler" & vbCrLf & _
                      " 6. Oyun ilerlemesi" & vbCrLf & _
                      " 7. Seviye ilerlemesi" & vbCrLf & _
                      " 8. Canlar" & vbCrLf & _
                      " 9. Oyun puanı" & vbCrLf & _
                      "10. En yüksek bulma puanı" & vbCrLf & _
                      "11. Ortalama bulma puanı" & vbCrLf & _
                      "12. En son bulma puan" & vbCrLf & _
                      "13. Oyun zaman sayacı" & vbCrLf & _
                      "14. En kötü bulma süresi" & vbCrLf & _
                      "15. En iyi bulma süresi" & vbCrLf & _
                      "16. Ortalama bulma süresi" & vbCrLf & _
                      "17. En son süre" & vbCrLf & _
                      "18. Kombo geri sayacı" & vbCrLf & _
                      "19. Hatalı kombolar" & vbCrLf & _
                      "20. En uzun kombo" & vbCrLf & _
                      "21. En son kombo" & vbCrLf & _
                      "22. Şimdiki kombo" & vbCrLf & vbCrLf & _
                      "Oyun sırasında:" & vbCrLf & _
                      " F1: Bu ekran" & vbCrLf & _
                      "ESC: Oyundan çıkış" & vbCrLf & vbCrLf & _
                      "Geri dönmek için bir tuşa basın" & vbCrLf & _
                      " "
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The number-square game ends the table, with its name at 375, how-to-play title at 376
        ' and rules at 377. Unlike the other three games, it has no legend entry among these
        ' texts, and 377 is the highest index stored.
        TrText(375) = "Sayı Karesi"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        TrText(376) = "Sayı Karesi Oyunu Nasıl Oynanır"
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)
        ' The run of at least 6 for a combo and the level 6 requirement are literal text. They are
        ' not linked to the game's own rules.
        TrText(377) = "Ekranda gösterilen sayılardan en küçüğünden başlayarak tıklayın ve sayıları yok edin. Ne kadar kısa sürede doğru sayıyı tıklarsanız o kadar yüksek puan alırsınız." & vbCrLf & _
                      "Daha çok puan almak için Kombo yapın. Kombo, ekranın sağ alt kısmındaki süre çubuğu bitmeden doğru sayıyı tıklamanız ve bunu peş peşe en az 6 kere yapmanız halinde açılır. Yanlış sayıya tıklarsanız kombo sona erer ve iptal olur." & vbCrLf & _
                      "Ne kadar uzun kombo yaparsanız o kadar yüksek puan alırsınız." & vbCrLf & _
                      "Eğer oyuna Dersler menüsünden yönlendirildi iseniz bir sonraki aşamaya geçebilmek için en az 6. seviyeye gelmeniz gerekmektedir."

        ' Raise event.
        RaiseEvent DictionaryProgressChanged(Nothing, Nothing)

        ' Return success.
        Return True

    End Function

#End Region

#End Region

#Region " Contants and Readonly declarations "

    ' Raise this event on each progress change.
    Public Event DictionaryProgressChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

End Module
