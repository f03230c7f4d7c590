# PTMApp version data. The add-in reads line 12 (version) and line 15 (date) and drops the
# first eight characters of each.
#
#
#
#
#
#
#
#
#
# ver:  2.13.197
#
#
# date: 10/15/2019
