-- The twelve tables nscleanup reads and deletes from, each with the column its statements name.
create table availability (timecollected bigint);
create table cpuperf (timecollected bigint);
create table memperf (timecollected bigint);
create table virtualmemperf (timecollected bigint);
create table storageperf (timecollected bigint);
create table processperf (timecollected bigint);
create table serviceperf (timecollected bigint);
create table snmpinterfacetraffic (timecollected bigint);
create table snmpdata (timecollected bigint);
create table srcdststats (timecollected bigint);
create table srcdstforensics (timecollected bigint);
create table events (timecollected bigint);
