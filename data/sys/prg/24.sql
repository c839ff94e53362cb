-- Default program image of panel model 24 (sys/24.prg, pnl.sz = 1024 bytes; layout in data/sys/24.sql). fPrg pads
-- a shorter .prg from it. Made by the sqlite3 shell's writefile(), run in dist/sys.
SELECT writefile('24.prg',
     X'18' || zeroblob(15)                                            -- 0: model 24
  || X'214365' || X'214365' || zeroblob(2)                            -- 16: code 123456, 19: password 123456
  || X'7F000001' || X'1388' || X'0000' || zeroblob(32)                -- 24: IP 127.0.0.1, 28: port 5000, 30: port 2
  || CAST(printf('%-16s%-16s%-16s%-16s%-16s%-16s%-16s%-16s',           -- 64: zone names
       'Ingresso', 'Cucina', 'Soggiorno', 'Camera', 'Bagno', 'Garage', 'Cantina', 'Finestre') AS BLOB)
  || CAST(printf('%-16s%-16s%-16s%-16s', 'Giorno', 'Notte', 'Perimetro', 'Box') AS BLOB)   -- 192: group names
  || X'0201010101010300' || X'0000000000000000'                      -- 256: zone types, 264: bypassed zones
  || X'0101010202080400' || zeroblob(8)                               -- 272: groups of each zone (1 bit per group)
  || X'1E00000000000000' || zeroblob(8)                               -- 288: entry delay of each zone
  || X'3C001E0000002D00' || zeroblob(200)                             -- 304: exit time of each group
  || CAST(printf('%-16s%-16s%-16s%-16s%-16s%-16s%-16s%-16s',           -- 512: menu entries 1-8 (9-16 free)
       'Principale', 'Allarmi', 'Comandi', 'Servizio', 'Inserisci', 'Disinserisci', 'Escludi zona', 'Memoria') AS BLOB)
  || zeroblob(128)
  || X'0000000003030302FFFFFFFFFFFFFFFF'                              -- 768: parent entry (FF = free)
  || X'00000000010203040000000000000000'                              -- 784: message
  || X'00000000020201000000000000000000'                              -- 800: action (1 zone, 2 group)
  || X'00000000010103000000000000000000'                              -- 816: object index
  || zeroblob(192));
